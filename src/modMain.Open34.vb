' Loads a comma-separated file of type 341 to 344 records into a new frmGenyuSyori form and shows
' it for editing. FOpen34 chooses the file path from its flags. It reads the first record as the
' header into GRDHEAD through SetHeadGrid and buffers each later record in a GENYUSYORI array. The
' buffered records are then placed into GRDSYORI1 in groups of four rows, one slot per type, and
' each row is labelled and coloured by its type. SetGrid, GrdAlignment and SetHead finish the form
' before it is positioned and shown. A file with no records, or with only a header, gives one
' placeholder group of four rows keyed with the year, month and day of sYmd.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports MailKit
Imports MailKit.Search
Imports MimeKit
Imports MailKit.Security
Imports MailKit.Net.Pop3
Partial Module modMain
#Region "変数の定義"

#End Region
#Region "関数"
    ''' <summary>
    ''' Returns True only when the form was built and shown. It returns False when a record has a
    ''' type outside 341 to 344 and when an error occurs while the file is read. With bDirect,
    ''' pHead.sBFile is cut down to its bare file name, and the caller sees that change through
    ''' ByRef.
    ''' </summary>
    Public Function FOpen34(ByRef pHead As gHead, ByRef sYmd As String, Optional ByRef bNew As Boolean = False, Optional ByRef Csv As Boolean = False, Optional ByRef bDirect As Boolean = False) As Boolean

        Dim frmS1 As New frmGenyuSyori
        Dim swork As String
        Dim i As Integer
        Dim k As Integer
        Dim cnt As Integer
        Dim stemp As String

        Dim Headers() As String
        Dim strline() As String
        Dim tmpgrd() As GENYUSYORI
        Dim list1() As String
        Dim sort_Renamed As SortObject

        Dim lineCnt As Integer
        Dim sortCnt As Integer
        Dim strLine_Renamed As String
        Dim hiduke As String
        Dim i_file As Integer
        Dim load_file As String
        Dim strwork As String
        Dim currow As Integer
        Dim minhidukestr As String
        Dim maxhidukestr As String

        ' bNew wins over bDirect. With bDirect, sBFile must already hold a full path; for example,
        ' "C:\d\x.txt" is loaded and sBFile is left as "x.txt".
        If bNew = True Then
            load_file = GetTempPath & "\tmp" & pHead.sSyubetsu & ".txt"
        Else
            If bDirect = True Then
                load_file = pHead.sBFile
                pHead.sBFile = Mid(pHead.sBFile, InStrRev(pHead.sBFile, "\") + 1)
            Else
                load_file = pHead.sFolda & "\" & pHead.sBFile
            End If
        End If

        frmS1.mType = pHead.sSyubetsu
        frmS1.Show()
        sort_Renamed = New SortObject

        ' Only the read phase is covered. The handler is turned off again after FileClose, so
        ' later errors go up to the caller.
        On Error GoTo ErrorHandler

        i_file = FreeFile

        FileOpen(i_file, load_file, OpenMode.Input)
        Do While Not EOF(i_file)

            strLine_Renamed = LineInput(i_file)
            strLine_Renamed = CutSpace(strLine_Renamed)

            ' One LineInput can still hold several records joined by line feeds, so each piece is
            ' handled on its own; the first empty piece ends that line.
            strline = Split(strLine_Renamed, vbLf)
            For lineCnt = 0 To UBound(strline)
                If Len(strline(lineCnt)) <= 0 Then
                    Exit For
                End If

                Headers = Split(strline(lineCnt), ",")

                ' cnt counts every record including the header, so cnt 0 is the header and data
                ' record n is stored in tmpgrd(n - 1).
                If cnt <= 0 Then
                    'ヘッダ以外の設定
                    With frmS1.GRDHEAD
                        Call SetHeadGrid(frmS1.GRDHEAD, Headers, pHead, frmS1)

                        frmS1.mSyubetsu = "0"
                        ' mSyubetsu becomes "1" only when the header's first field is "32"; any
                        ' other value leaves "0".
                        If Headers(0) = "32" Then
                            frmS1.mSyubetsu = "1"
                        End If
                    End With
                Else
                    Select Case Headers(0)
                        Case "341", "342", "343", "344"
                            With frmS1.GRDSYORI1
                                ' Short records are padded so that the reads up to Headers(14)
                                ' below give empty strings. The padding size comes from the column
                                ' count, so index 14 is only reachable when the grid has at least
                                ' 14 columns.
                                If UBound(Headers) < .Columns.Count - 1 Then
                                    ReDim Preserve Headers(.Columns.Count)
                                End If

                                '重複チェック
                                If sort_Renamed.Exist(Headers(4)) = 0 Then
                                    '重複なし
                                    Call sort_Renamed.Add(VB6.Format(sortCnt, "000"), Headers(4))
                                    ' Each distinct KJcode is keyed by a zero-padded counter: the
                                    ' first gets "000", the next new code "001". A repeated code
                                    ' is not added again.
                                    sortCnt = sortCnt + 1
                                End If
                            End With

                            ' The array grows by one element per data record, so its length always
                            ' equals the number of data records read.
                            ReDim Preserve tmpgrd(cnt - 1)
                            tmpgrd(cnt - 1).Syubetsu = Headers(0)
                            tmpgrd(cnt - 1).syoribiy = Headers(1)
                            tmpgrd(cnt - 1).syoribim = Headers(2)
                            tmpgrd(cnt - 1).syoribid = Headers(3)
                            tmpgrd(cnt - 1).KJcode = Headers(4)


                            tmpgrd(cnt - 1).gasolin = Headers(5)
                            tmpgrd(cnt - 1).nafsa = Headers(6)

                            tmpgrd(cnt - 1).jet = Headers(7)

                            tmpgrd(cnt - 1).touyu = Headers(8)
                            tmpgrd(cnt - 1).keiyu = Headers(9)

                            tmpgrd(cnt - 1).ajuyu = Headers(10)
                            tmpgrd(cnt - 1).bjuyu = Headers(11)

                            tmpgrd(cnt - 1).nennryou = Headers(12)

                            tmpgrd(cnt - 1).pp = Headers(13)
                            tmpgrd(cnt - 1).pb = Headers(14)

                            ' Dates are compared as joined strings, so the order is right only
                            ' when each field is zero-padded to a fixed width; an unpadded month
                            ' "3" would sort after "12".
                            If Len(minhidukestr) <= 0 Or minhidukestr > tmpgrd(cnt - 1).syoribiy & tmpgrd(cnt - 1).syoribim & tmpgrd(cnt - 1).syoribid Then
                                minhidukestr = tmpgrd(cnt - 1).syoribiy & tmpgrd(cnt - 1).syoribim & tmpgrd(cnt - 1).syoribid
                            End If

                            If Len(maxhidukestr) <= 0 Or maxhidukestr < tmpgrd(cnt - 1).syoribiy & tmpgrd(cnt - 1).syoribim & tmpgrd(cnt - 1).syoribid Then
                                maxhidukestr = tmpgrd(cnt - 1).syoribiy & tmpgrd(cnt - 1).syoribim & tmpgrd(cnt - 1).syoribid
                            End If

                        ' Any other type stops the whole load: the file and the form are closed,
                        ' and the function returns False without going through ErrorHandler.
                        Case Else
                            'ERROR
                            FileClose(i_file)
                            frmS1.Close()
                            MsgBox("読み込んだデータの種別が不正です", MsgBoxStyle.Critical)
                            Exit Function
                    End Select
                End If
                cnt = cnt + 1
            Next
        Loop
        FileClose(i_file)

        On Error GoTo 0

        With frmS1.GRDSYORI1

            ' cnt 0 means not even a header was read. Each placeholder row gets a key of its type,
            ' the year, month and day of sYmd, and a full-width space as code. The code then jumps
            ' past record placement and styling.
            If cnt > 0 Then
            Else
                .Rows.Add(4)
                frmS1.GRDSYORI1(14, 0).Value = "341," & VB6.Format(sYmd, "YYYY") & "," & VB6.Format(sYmd, "MM") & "," & VB6.Format(sYmd, "DD") & "," & "　" & ","

                frmS1.GRDSYORI1(0, 0).Value = " "
                frmS1.GRDSYORI1(1, 0).Value = "  "

                frmS1.GRDSYORI1(14, 1).Value = "342," & VB6.Format(sYmd, "YYYY") & "," & VB6.Format(sYmd, "MM") & "," & VB6.Format(sYmd, "DD") & "," & "　" & ","
                frmS1.GRDSYORI1(0, 1).Value = " "
                frmS1.GRDSYORI1(1, 1).Value = "  "

                frmS1.GRDSYORI1(14, 2).Value = "343," & VB6.Format(sYmd, "YYYY") & "," & VB6.Format(sYmd, "MM") & "," & VB6.Format(sYmd, "DD") & "," & "　" & ","
                frmS1.GRDSYORI1(0, 2).Value = " "
                frmS1.GRDSYORI1(1, 2).Value = "  "

                frmS1.GRDSYORI1(14, 3).Value = "344," & VB6.Format(sYmd, "YYYY") & "," & VB6.Format(sYmd, "MM") & "," & VB6.Format(sYmd, "DD") & "," & "　" & ","
                frmS1.GRDSYORI1(0, 3).Value = " "
                frmS1.GRDSYORI1(1, 3).Value = "  "

                frmS1.SetGrid(-1)

                GoTo SelectGrid
            End If

            ' Reached when only the header was read, so tmpgrd was never allocated; it builds the
            ' same placeholder group as the empty-file case.
            If IsNothing(tmpgrd) = True OrElse tmpgrd.Length = 0 Then
                .Rows.Add(4)

                frmS1.GRDSYORI1(14, 0).Value = "341," & VB6.Format(sYmd, "YYYY") & "," & VB6.Format(sYmd, "MM") & "," & VB6.Format(sYmd, "DD") & "," & "　" & ","
                frmS1.GRDSYORI1(0, 0).Value = " "
                frmS1.GRDSYORI1(1, 0).Value = "  "

                frmS1.GRDSYORI1(14, 1).Value = "342," & VB6.Format(sYmd, "YYYY") & "," & VB6.Format(sYmd, "MM") & "," & VB6.Format(sYmd, "DD") & "," & "　" & ","
                frmS1.GRDSYORI1(0, 1).Value = " "
                frmS1.GRDSYORI1(1, 1).Value = "  "

                frmS1.GRDSYORI1(14, 2).Value = "343," & VB6.Format(sYmd, "YYYY") & "," & VB6.Format(sYmd, "MM") & "," & VB6.Format(sYmd, "DD") & "," & "　" & ","
                frmS1.GRDSYORI1(0, 2).Value = " "
                frmS1.GRDSYORI1(1, 2).Value = "  "

                frmS1.GRDSYORI1(14, 3).Value = "344," & VB6.Format(sYmd, "YYYY") & "," & VB6.Format(sYmd, "MM") & "," & VB6.Format(sYmd, "DD") & "," & "　" & ","
                frmS1.GRDSYORI1(0, 3).Value = " "
                frmS1.GRDSYORI1(1, 3).Value = "  "

                frmS1.SetGrid(-1)
            Else
                ' One row is added per record. Each record's key is first written to the row with
                ' the record's own index, and the placement below also writes it to the free slot
                ' for its type.
                .Rows.Add(tmpgrd.Length)

                For i_file = 0 To tmpgrd.Length - 1
                    strwork = tmpgrd(i_file).Syubetsu & "," & tmpgrd(i_file).syoribiy & "," & tmpgrd(i_file).syoribim & "," & tmpgrd(i_file).syoribid & "," & tmpgrd(i_file).KJcode
                    frmS1.GRDSYORI1.Item((.Columns.Count - 1), i_file + 0).Value = strwork

                    Select Case tmpgrd(i_file).Syubetsu
                        Case "341"
                            ' Rows form groups of four: offset 0 holds type 341, and offsets 1 to
                            ' 3 hold 342, 343 and 344 (k - 1). A row counts as free while its
                            ' column 2 is still empty.
                            For currow = 0 To .Rows.Count - 1
                                If Len(frmS1.GRDSYORI1.Item(2, currow).Value) <= 0 And ((currow Mod 4) = 0) Then
                                    ' SetGenyu is given the record index i_file, not currow. The
                                    ' True flag marks the 341 case, and False marks the other
                                    ' types.
                                    Call SetGenyu(tmpgrd(i_file), frmS1.GRDSYORI1, i_file, True)
                                    frmS1.GRDSYORI1.Item((.Columns.Count - 1), currow).Value = strwork
                                    Exit For
                                End If
                            Next
                        Case Else
                            Select Case tmpgrd(i_file).Syubetsu
                                Case "342"
                                    k = 2

                                Case "343"
                                    k = 3

                                Case "344"
                                    k = 4

                            End Select

                            ' Only types 342 to 344 reach this branch, because the read loop
                            ' rejected every other type, so k is always set to 2, 3 or 4 here.
                            If k >= 2 And k <= 4 Then
                                For currow = 0 To .Rows.Count - 1
                                    If Len(frmS1.GRDSYORI1.Item(2, currow).Value) <= 0 _
                                        And ((currow Mod 4) = k - 1) Then
                                        Call SetGenyu(tmpgrd(i_file), frmS1.GRDSYORI1, i_file, False)

                                        frmS1.GRDSYORI1.Item((.Columns.Count - 1), currow).Value = strwork

                                        Exit For
                                    End If
                                Next
                            End If
                    End Select
                Next

                For currow = 0 To .Rows.Count - 1
                    ' The styling is chosen by the type prefix of the key in the last column; for
                    ' example, "342,..." gives "342".
                    stemp = Left(frmS1.GRDSYORI1.Item(.Columns.Count - 1, currow).Value, 3)
                    Select Case stemp
                        Case "344"
                            frmS1.GRDSYORI1(2, currow).Value = "払出量"
                            frmS1.GRDSYORI1(2, currow).Style.BackColor = System.Drawing.ColorTranslator.FromWin32(13811126)

                            ' For types 342 to 344, column 1 is locked and columns 0 and 1 get
                            ' white text. The else branch below also gives them a white
                            ' background, so their values do not show.
                            frmS1.GRDSYORI1(1, currow).ReadOnly = True
                            frmS1.GRDSYORI1(0, currow).Style.ForeColor = System.Drawing.Color.White
                            frmS1.GRDSYORI1(1, currow).Style.ForeColor = System.Drawing.Color.White
                        Case "341"
                            frmS1.GRDSYORI1(2, currow).Value = "処理量"
                            ' i is set before the check below in the same pass, so a 341 row
                            ' always takes the locked branch. Because i starts at 0, row 0 also
                            ' takes that branch even when it is not a 341 row.
                            i = currow
                            frmS1.GRDSYORI1(2, currow).Style.BackColor = System.Drawing.ColorTranslator.FromWin32(16777152)

                        Case "342"
                            frmS1.GRDSYORI1(2, currow).Value = "生産量"
                            frmS1.GRDSYORI1(2, currow).Style.BackColor = System.Drawing.Color.LightGreen
                            ' This second BackColor assignment replaces the LightGreen set just
                            ' above.
                            frmS1.GRDSYORI1(2, currow).Style.BackColor = System.Drawing.ColorTranslator.FromWin32(12648384)

                            frmS1.GRDSYORI1(1, currow).ReadOnly = True
                            frmS1.GRDSYORI1(0, currow).Style.ForeColor = System.Drawing.Color.White
                            frmS1.GRDSYORI1(1, currow).Style.ForeColor = System.Drawing.Color.White
                        Case "343"
                            frmS1.GRDSYORI1(2, currow).Value = "受入量"
                            frmS1.GRDSYORI1(2, currow).Style.BackColor = System.Drawing.Color.MediumPurple
                            ' This second BackColor assignment replaces the MediumPurple set just
                            ' above.
                            frmS1.GRDSYORI1(2, currow).Style.BackColor = System.Drawing.ColorTranslator.FromWin32(14737632)

                            frmS1.GRDSYORI1(1, currow).ReadOnly = True
                            frmS1.GRDSYORI1(0, currow).Style.ForeColor = System.Drawing.Color.White
                            frmS1.GRDSYORI1(1, currow).Style.ForeColor = System.Drawing.Color.White
                    End Select

                    If currow = i Then
                        ' The 341 row is locked from column 4 to the end, while the other rows
                        ' lock only column 3.
                        For i_file = 4 To frmS1.GRDSYORI1.Columns.Count - 1
                            frmS1.GRDSYORI1(i_file, currow).ReadOnly = True
                            frmS1.GRDSYORI1(i_file, currow).Style.BackColor = GRIDCOLOR   '20190329
                        Next
                    Else
                        frmS1.GRDSYORI1(3, currow).Style.BackColor = GRIDCOLOR
                        frmS1.GRDSYORI1(3, currow).ReadOnly = True
                        frmS1.GRDSYORI1(11, currow).Style.BackColor = System.Drawing.ColorTranslator.FromWin32(16443358)
                        frmS1.GRDSYORI1(0, currow).Style.BackColor = System.Drawing.Color.White
                        frmS1.GRDSYORI1(1, currow).Style.BackColor = System.Drawing.Color.White
                    End If
                Next

                ' SetGrid runs with the last row index for a loaded file, and again for CSV input,
                ' so a CSV load that is not new calls it twice.
                If bNew = False Then
                    frmS1.SetGrid(.Rows.Count - 1)
                End If
                If Csv = True Then
                    frmS1.SetGrid(.Rows.Count - 1)
                End If
            End If
SelectGrid:
            ' Both the placeholder path and the loaded path meet here to focus the grid and make
            ' it editable.
            .Select()
            .ReadOnly = False
        End With

        Call GrdAlignment(frmS1.mType, frmS1.GRDSYORI1)

        ' swork and list1 are passed exactly as declared, because this method never assigns them.
        Call SetHead(frmS1.GRDHEAD, swork, sYmd, list1, pHead, 11)

        FOpen34 = True

        ' gCommand is a one-shot flag: CheckItem runs once and the flag is cleared, so the next
        ' open does not repeat it.
        If gCommand = True Then
            frmS1.CheckItem()
            gCommand = False
        End If

        If gCSV = True Then
            'CSVモードの場合、CSVはもともとコミットされているので編集済にする
            frmS1.mblnEdit = True
        End If

        ' The form was already shown before reading. Now that its grids are filled, it is
        ' positioned and shown again.
        MoveFrm(frmS1)
        frmS1.Show()

        Exit Function

ErrorHandler:

        ' Reached only from read-phase errors, and FOpen34 stays False. i_file still holds the
        ' open file number here, because it is reused as a loop counter only after the handler is
        ' turned off.
        CloseFailedOpen(i_file, frmS1)

    End Function
#End Region
End Module
