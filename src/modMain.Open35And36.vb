' Opens two kinds of report text file and loads each into its own form, one grid per record type.
' Both functions choose the path the same way: a temp file when new, a full path given directly,
' or the folder plus the file name. The first comma-separated record fills the header grid, and
' each later record adds a row to the grid picked by its type code. Each row also stores a date
' key and an office code in the module arrays g351 or g361, which hold at most 300 entries.
' Afterwards, grids the file did not supply get tab captions and Tags from the report date sYmd,
' and the form is aligned, given its header, and positioned.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports MimeKit
Imports MailKit
Imports MailKit.Net.Smtp
Imports MailKit.Net.Imap
Imports System.Security.Cryptography
Imports System.IO.Compression

Partial Module modMain

    ''' <summary>
    ''' Returns False if a record type is not 351 to 354, or if a run-time error occurs between
    ''' opening the file and turning error handling off; otherwise it returns True with the form
    ''' still open.
    ''' </summary>
    Function FOpen35(ByRef pHead As gHead, ByRef sYmd As String, Optional ByRef bNew As Boolean = False, Optional ByRef bDirect As Boolean = False) As Boolean
        Dim frmHead As frmGenyuZaiko
        Dim fp As Integer
        Dim l As Integer
        Dim md As String
        Dim s() As String
        Dim lins() As String

        Dim headObj As DataGridView
        Dim headGrid As DataGridView

        Dim grid As DataGridView
        Dim lin As String
        Dim a() As String
        Dim i As Integer
        Dim j As Integer
        Dim f As String
        Dim c As Integer

        frmHead = New frmGenyuZaiko
        frmHead.Show()
        If bNew Then
            ' For a new report, the data comes from a temp file named after pHead.sSyubetsu in the
            ' temp folder.
            f = GetTempPath() & "\tmp" & pHead.sSyubetsu & ".txt"
        Else
            If bDirect = True Then
                ' Here sBFile holds a full path; it is cut down to the part after the last
                ' backslash so later code sees only the file name.
                f = pHead.sBFile
                pHead.sBFile = Mid(pHead.sBFile, InStrRev(pHead.sBFile, "\") + 1)
            Else
                f = pHead.sFolda & "\" & pHead.sBFile
            End If
        End If
        ' i351 is module state shared by all four grids, so the 300-entry cap applies to all 351
        ' to 354 records together, not to each grid.
        i351 = -1
        On Error GoTo ErrorHandler

        fp = FreeFile()
        FileOpen(fp, f, OpenMode.Input)
        While Not EOF(fp)
            lin = LineInput(fp)
            lin = CutSpace(lin)
            ' The line may contain embedded line feeds, so it is split into separate records; an
            ' empty piece ends the processing of that physical line.
            lins = Split(lin, vbLf)
            For j = 0 To UBound(lins)
                If Len(lins(j)) <= 0 Then
                    Exit For
                End If
                a = Split(lins(j), ",")
                ' c counts records across the whole file, so only the very first record is treated
                ' as the header.
                If c <= 0 Then
                    headObj = frmHead.GRDHEAD
                    headGrid = frmHead.GRDHEAD
                    SetHeadGrid(headGrid, a, pHead, frmHead)
                    frmHead.mSyubetsu = "0" '申請種別ＮＯ
                    If a(0) = "32" Then
                        frmHead.mSyubetsu = "1" '更新種別ＮＯ
                    End If
                    ' The type is only derived when the form has none yet; "35" plus the last
                    ' character of the header's first field.
                    If Len(frmHead.mType) <= 0 Then
                        frmHead.mType = "35" & VB.Right(a(0), 1)
                    End If

                    headObj = Nothing

                    ' A new report fills the "######" placeholder in each tab caption now. For an
                    ' opened file, the tab Tags are cleared instead, and the captions are filled
                    ' after reading.
                    If bNew Then
                        '年月日
                        frmHead.TABMAIN.TabPages.Item(0).Text = Replace(frmHead.TABMAIN.TabPages.Item(0).Text, "######", VB6.Format(NzD(sYmd), "YYYY年MM月DD日"), 1)
                        ' Tab 1 shows the date seven days before the report date.
                        frmHead.TABMAIN.TabPages.Item(1).Text = Replace(frmHead.TABMAIN.TabPages.Item(1).Text, "######", VB6.Format(DateAdd(DateInterval.Day, -7, CDate(NzD(sYmd))), "YYYY年MM月DD日"), 1)
                        ' Formatting to day 01 and subtracting one day gives the last day of the
                        ' previous month, for example the last day of February for a report dated
                        ' in March.
                        frmHead.TABMAIN.TabPages.Item(2).Text = Replace(frmHead.TABMAIN.TabPages.Item(2).Text, "######", VB6.Format(DateAdd(DateInterval.Day, -1, CDate(VB6.Format(NzD(sYmd), "YYYY/MM/01"))), "YYYY年MM月DD日"), 1)
                        ' Going back one month before the same day-01 step gives the last day of
                        ' the month two back, for example the last day of January for a March
                        ' report.
                        frmHead.TABMAIN.TabPages.Item(3).Text = Replace(frmHead.TABMAIN.TabPages.Item(3).Text, "######", VB6.Format(DateAdd(DateInterval.Day, -1, CDate(VB6.Format(DateAdd(DateInterval.Month, -1, CDate(NzD(sYmd))), "YYYY/MM/01"))), "YYYY年MM月DD日"), 1)
                    Else
                        frmHead.TABMAIN.TabPages.Item(0).Tag = Nothing
                        frmHead.TABMAIN.TabPages.Item(1).Tag = Nothing
                        frmHead.TABMAIN.TabPages.Item(2).Tag = Nothing
                        frmHead.TABMAIN.TabPages.Item(3).Tag = Nothing
                    End If

                Else
                    ' The last character of the type code picks the grid. An unknown code does not
                    ' change grid, but the Select below rejects it before the grid is used.
                    Select Case VB.Right(a(0), 1)
                        Case Is = "1"
                            grid = frmHead.GRDYUSOJO1
                        Case Is = "2"
                            grid = frmHead.GRDYUSOJO2
                        Case Is = "3"
                            grid = frmHead.GRDYUSOJO3
                        Case Is = "4"
                            grid = frmHead.GRDYUSOJO4
                    End Select

                    Select Case a(0)
                        Case Is = "351", "352", "353", "354"
                            ' Padding a to the grid's width lets the loop below address every
                            ' column without an index error when the record is short.
                            If UBound(a) < grid.Columns.Count - 1 Then
                                ReDim Preserve a(grid.Columns.Count - 1)
                            End If
                            ' l is the row index taken before Rows.Add, and all cells for this
                            ' record are written through it.
                            l = grid.Rows.Count - 1
                            grid.Rows.Add()
                            For i = 1 To UBound(a)
                                Select Case i
                                    ' Field 4 is the office code: its value goes to column 1 and
                                    ' its looked-up name to column 0. Fields 1 to 3 are not shown
                                    ' in cells.
                                    Case Is = 4
                                        grid.Item(i - 4 + 1, l).Value = a(i)
                                        grid.Item(i - 4, l).Value = GetName(a(i), Kbn.e_kigyojigyosho, True)
                                    ' Field n, for n of 5 or more, goes to column n-3 when that
                                    ' column exists. Extra fields are dropped.
                                    Case Is > 3
                                        If i - 4 + 1 < grid.Columns.Count Then
                                            grid.Item(i - 4 + 1, l).Value = a(i)
                                        End If
                                End Select
                                Select Case i
                                    ' At field 2 a new entry is started, so each record takes
                                    ' exactly one slot in g351.
                                    Case Is = 2
                                        i351 = i351 + 1
                                        ' Stops reading once the index passes 299. Rows already
                                        ' added stay, and the form is still shown with True
                                        ' returned.
                                        If i351 > 299 Then
                                            MsgBox("データが300件を超えています", MsgBoxStyle.Critical)
                                            GoTo ExitRead
                                        End If
                                        ' The key joins fields 1 to 3 with no separator.
                                        g351(i351, 0) = a(1) & a(2) & a(3)
                                    Case Is = 4
                                        If i351 > 299 Then
                                            MsgBox("データが300件を超えています", MsgBoxStyle.Critical)
                                            GoTo ExitRead
                                        End If
                                        g351(i351, 1) = a(i)
                                End Select
                            Next i
                            ' The last record of each type sets the Tag. A non-empty Tag later
                            ' marks that tab as supplied by the file.
                            grid.Tag = JoinHead(a, 3)
                        ' Any other type aborts the whole load. The file and form are closed, and
                        ' the function returns its default value, False.
                        Case Else
                            FileClose(fp)
                            frmHead.Close()
                            MsgBox("読み込んだデータの種別が不正です", MsgBoxStyle.Critical)
                            GoTo ExitPath
                    End Select
                End If
                c = c + 1
            Next
        End While
ExitRead:
        FileClose(fp)

        ' From here on, errors are no longer routed to ErrorHandler.
        On Error GoTo 0

        ' When no 351 record was read, the caption and Tag come from the report date. The Tag is
        ' built as "351,year,month,day".
        If LenTrim(frmHead.GRDYUSOJO1.Tag) <= 0 Then
            frmHead.TABMAIN.TabPages.Item(0).Text = Replace(frmHead.TABMAIN.TabPages.Item(0).Text, "######", VB6.Format(NzD(sYmd), "YYYY年MM月DD日"), 1)
            frmHead.GRDYUSOJO1.Tag = "351," & VB6.Format(NzD(sYmd), "YYYY") & "," & VB6.Format(NzD(sYmd), "MM") & "," & VB6.Format(NzD(sYmd), "DD")
        Else
            ' A new report already replaced the placeholder in the header step. Replace with a
            ' count of 1 finds no "######" a second time and leaves the caption unchanged.
            If Not bNew Then
                frmHead.TABMAIN.TabPages.Item(0).Text = Replace(frmHead.TABMAIN.TabPages.Item(0).Text, "######", VB6.Format(NzD(sYmd), "YYYY年MM月DD日"), 1)
            End If
        End If
        ' The same as tab 1, using the date seven days before the report date.
        If LenTrim(frmHead.GRDYUSOJO2.Tag) <= 0 Then
            frmHead.TABMAIN.TabPages.Item(1).Text = Replace(frmHead.TABMAIN.TabPages.Item(1).Text, "######", VB6.Format(DateAdd(DateInterval.Day, -7, CDate(NzD(sYmd))), "YYYY年MM月DD日"), 1)
            frmHead.GRDYUSOJO2.Tag = "352," & VB6.Format(DateAdd(DateInterval.Day, -7, CDate(NzD(sYmd))), "YYYY") & "," & VB6.Format(DateAdd(DateInterval.Day, -7, CDate(NzD(sYmd))), "MM") & "," & VB6.Format(DateAdd(DateInterval.Day, -7, CDate(NzD(sYmd))), "DD")
        Else
            If Not bNew Then
                frmHead.TABMAIN.TabPages.Item(1).Text = Replace(frmHead.TABMAIN.TabPages.Item(1).Text, "######", VB6.Format(DateAdd(DateInterval.Day, -7, CDate(NzD(sYmd))), "YYYY年MM月DD日"), 1)
            End If
        End If
        ' The same as tab 1, using the last day of the previous month.
        If LenTrim(frmHead.GRDYUSOJO3.Tag) <= 0 Then
            frmHead.TABMAIN.TabPages.Item(2).Text = Replace(frmHead.TABMAIN.TabPages.Item(2).Text, "######", VB6.Format(DateAdd(DateInterval.Day, -1, CDate(VB6.Format(NzD(sYmd), "YYYY/MM/01"))), "YYYY年MM月DD日"), 1)
            frmHead.GRDYUSOJO3.Tag = "353," & VB6.Format(DateAdd(DateInterval.Day, -1, CDate(VB6.Format(NzD(sYmd), "YYYY/MM/01"))), "YYYY") & "," & VB6.Format(DateAdd(DateInterval.Day, -1, CDate(VB6.Format(NzD(sYmd), "YYYY/MM/01"))), "MM") & "," & VB6.Format(DateAdd(DateInterval.Day, -1, CDate(VB6.Format(NzD(sYmd), "YYYY/MM/01"))), "DD")
        Else
            If Not bNew Then
                frmHead.TABMAIN.TabPages.Item(2).Text = Replace(frmHead.TABMAIN.TabPages.Item(2).Text, "######", VB6.Format(DateAdd(DateInterval.Day, -1, CDate(VB6.Format(NzD(sYmd), "YYYY/MM/01"))), "YYYY年MM月DD日"), 1)
            End If
        End If
        ' The same as tab 1, using the last day of the month two before the report date.
        If LenTrim(frmHead.GRDYUSOJO4.Tag) <= 0 Then
            frmHead.TABMAIN.TabPages.Item(3).Text = Replace(frmHead.TABMAIN.TabPages.Item(3).Text, "######", VB6.Format(DateAdd(DateInterval.Day, -1, CDate(VB6.Format(DateAdd(DateInterval.Month, -1, CDate(NzD(sYmd))), "YYYY/MM/01"))), "YYYY年MM月DD日"), 1)
            frmHead.GRDYUSOJO4.Tag = "354," & VB6.Format(DateAdd(DateInterval.Day, -1, CDate(VB6.Format(DateAdd(DateInterval.Month, -1, CDate(NzD(sYmd))), "YYYY/MM/01"))), "YYYY") & "," & VB6.Format(DateAdd(DateInterval.Day, -1, CDate(VB6.Format(DateAdd(DateInterval.Month, -1, CDate(NzD(sYmd))), "YYYY/MM/01"))), "MM") & "," & VB6.Format(DateAdd(DateInterval.Day, -1, CDate(VB6.Format(DateAdd(DateInterval.Month, -1, CDate(NzD(sYmd))), "YYYY/MM/01"))), "DD")
        Else
            If Not bNew Then
                frmHead.TABMAIN.TabPages.Item(3).Text = Replace(frmHead.TABMAIN.TabPages.Item(3).Text, "######", VB6.Format(DateAdd(DateInterval.Day, -1, CDate(VB6.Format(DateAdd(DateInterval.Month, -1, CDate(NzD(sYmd))), "YYYY/MM/01"))), "YYYY年MM月DD日"), 1)
            End If
        End If
        ' The type worked out from the header is written back to the caller's pHead.
        pHead.sSyubetsu = frmHead.mType

        GrdAlignment(frmHead.mType, frmHead.GRDYUSOJO1)
        GrdAlignment(frmHead.mType, frmHead.GRDYUSOJO2)
        GrdAlignment(frmHead.mType, frmHead.GRDYUSOJO3)
        GrdAlignment(frmHead.mType, frmHead.GRDYUSOJO4)

        With frmHead
            ' The header grid is filled once all grids are loaded. The last argument is passed as
            ' 11.
            Call SetHead(.GRDHEAD, md, sYmd, s, pHead, 11)
        End With

        FOpen35 = True

        If frmHead.mSyubetsu = "0" Then
            frmHead._PicSyu_0.Visible = True
            frmHead.mSyubetsu = "0"
        End If

        ' gCommand is a one-shot flag: it runs CheckItem once and is then cleared, so the next
        ' open does not repeat it.
        If gCommand Then
            frmHead.CheckItem()
            gCommand = False
        End If

        ' When gCSV is set, the form starts marked as edited.
        If gCSV Then
            frmHead.mblnEdit = True
        End If
        MoveFrm(frmHead)
        frmHead.drowSum()
ExitPath:
        Exit Function

ErrorHandler:

        ' The error path passes the file number and the form to CloseFailedOpen. FOpen35 was never
        ' set, so the function returns False.
        CloseFailedOpen(fp, frmHead)

    End Function

    ''' <summary>
    ''' Shows frmZaikoJisseki and fills it from a report of type 36: the header, then records 361
    ''' (前週末) and 362 (前々週末). Returns False when a record type is unknown.
    ''' </summary>
    Function FOpen36(ByRef pHead As gHead, ByRef sYmd As String, Optional ByRef bNew As Boolean = False, Optional ByRef bDirect As Boolean = False) As Boolean
        Dim frmHead As frmZaikoJisseki
        Dim fp As Integer
        Dim md As String
        Dim s() As String
        Dim lins() As String
        Dim grid As DataGridView
        Dim a() As String
        Dim i As Integer
        Dim j As Integer
        Dim l As Integer
        Dim f As String
        Dim c As Integer

        frmHead = New frmZaikoJisseki
        frmHead.Show()
        ' The file path is chosen in the same three ways as in FOpen35.
        If bNew Then
            f = GetTempPath() & "\tmp" & pHead.sSyubetsu & ".txt"
        ElseIf bDirect Then
            f = pHead.sBFile
            pHead.sBFile = Mid(pHead.sBFile, InStrRev(pHead.sBFile, "\") + 1)
        Else
            f = pHead.sFolda & "\" & pHead.sBFile
        End If
        ' One counter covers both 361 and 362 records, so together they are limited to 300
        ' entries.
        i361 = -1
        On Error GoTo ErrorHandler

        fp = FreeFile()
        FileOpen(fp, f, OpenMode.Input)
        While Not EOF(fp)
            ' Each physical line is trimmed and split on line feeds, and each piece is handled as
            ' its own record.
            lins = Split(CutSpace(LineInput(fp)), vbLf)
            For j = 0 To UBound(lins)
                If Len(lins(j)) <= 0 Then
                    Exit For
                End If
                a = Split(lins(j), ",")
                If c <= 0 Then
                    ' The header fields are kept in s for the later SetHead call.
                    s = a
                    SetHeadGrid(frmHead.GRDHEAD, a, pHead, frmHead)
                    frmHead.mSyubetsu = "0" '申請種別ＮＯ
                    If a(0) = "32" Then
                        frmHead.mSyubetsu = "1" '更新種別ＮＯ
                    End If
                    If Len(frmHead.mType) <= 0 Then
                        frmHead.mType = "36" & VB.Right(a(0), 1)
                    End If
                Else
                    Select Case a(0)
                        Case "361", "362"
                            ' A 361 record goes to the first grid and a 362 record to the second.
                            grid = IIf(a(0) = "361", frmHead.GRDSEIYUJO1, frmHead.GRDSEIYUJO2)
                            If UBound(a) < grid.Columns.Count - 1 Then
                                ReDim Preserve a(grid.Columns.Count - 1)
                            End If
                            ' The row index is taken before Rows.Add, and the cells for this
                            ' record are written through it.
                            l = grid.Rows.Count - 1
                            grid.Rows.Add()
                            ' Field 4 is the office code, with its name in column 0; field n goes to column n-3.
                            For i = 4 To UBound(a)
                                If i - 3 < grid.Columns.Count Then
                                    grid.Item(i - 3, l).Value = a(i)
                                End If
                            Next i
                            grid.Item(0, l).Value = GetName(a(4), Kbn.e_kigyojigyosho, True)
                            ' Unlike FOpen35, this counter is checked after the cells are written,
                            ' so the record that passes the cap is already visible in its grid.
                            i361 = i361 + 1
                            If i361 > 299 Then
                                MsgBox("データが300件を超えています", MsgBoxStyle.Critical)
                                GoTo ExitRead
                            End If
                            g361(i361, 0) = a(1) & a(2) & a(3)
                            g361(i361, 1) = a(4)
                            ' The last record of each type sets the grid Tag, which later supplies
                            ' the tab caption date.
                            grid.Tag = JoinHead(a, 3)
                        ' Any other type closes the file and form, and the function returns False.
                        Case Else
                            FileClose(fp)
                            frmHead.Close()
                            MsgBox("読み込んだデータの種別が不正です", MsgBoxStyle.Critical)
                            GoTo ExitPath
                    End Select
                End If
                c = c + 1
            Next
        End While
ExitRead:
        FileClose(fp)

        On Error GoTo 0

        ' A tab absent from the file gets its Tag from the report date (前週末) or the week before (前々週末).
        If LenTrim(frmHead.GRDSEIYUJO1.Tag) <= 0 Then
            frmHead.GRDSEIYUJO1.Tag = "361," & VB6.Format(NzD(sYmd), "YYYY,MM,DD")
        End If
        If LenTrim(frmHead.GRDSEIYUJO2.Tag) <= 0 Then
            frmHead.GRDSEIYUJO2.Tag = "362," & VB6.Format(DateAdd(DateInterval.Day, -7, CDate(NzD(sYmd))), "YYYY,MM,DD")
        End If
        ' The captions always come from the Tags, whether loaded or defaulted. Split with a limit
        ' of 2 drops the type code and keeps "year,month,day"; the commas become slashes so the
        ' text parses as a date before formatting.
        frmHead.TABMAIN.TabPages.Item(0).Text = Replace(frmHead.TABMAIN.TabPages.Item(0).Text, "######", VB6.Format(Split(frmHead.GRDSEIYUJO1.Tag, ",", 2)(1).Replace(",", "/"), "YYYY年MM月DD日"), 1)
        frmHead.TABMAIN.TabPages.Item(1).Text = Replace(frmHead.TABMAIN.TabPages.Item(1).Text, "######", VB6.Format(Split(frmHead.GRDSEIYUJO2.Tag, ",", 2)(1).Replace(",", "/"), "YYYY年MM月DD日"), 1)
        pHead.sSyubetsu = frmHead.mType

        GrdAlignment(frmHead.mType, frmHead.GRDSEIYUJO1)
        GrdAlignment(frmHead.mType, frmHead.GRDSEIYUJO2)

        ' The header grid is filled from the first record's fields saved in s.
        Call SetHead(frmHead.GRDHEAD, md, sYmd, s, pHead, 11)

        FOpen36 = True

        If frmHead.mSyubetsu = "0" Then
            frmHead._PicSyu_0.Visible = True
        End If

        ' As in FOpen35, CheckItem runs once and gCommand is cleared.
        If gCommand Then
            frmHead.CheckItem()
            gCommand = False
        End If

        If gCSV Then
            frmHead.mblnEdit = True
        End If
        MoveFrm(frmHead)
        frmHead.drowSum()
ExitPath:
        Exit Function

ErrorHandler:

        ' The error path hands cleanup to CloseFailedOpen. FOpen36 was never set, so the function
        ' returns False.
        CloseFailedOpen(fp, frmHead)

    End Function

End Module
