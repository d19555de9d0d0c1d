' Loads a comma-separated text file into a newly created form, for 31x records through FOpen31
' into frmTsumiden and for 32x records through FOpen32 into frmYunyuJisseki. Both functions
' resolve the file path from pHead, treat the first non-empty piece of text as a header handed to
' SetHeadGrid, and then map each later record's fields into grid columns. Name columns are filled
' through lookups, next to the raw codes. A record with an unaccepted type code closes the file
' and the form and returns False, and a runtime error while reading goes to CloseFailedOpen. On
' success they align the grids, fill the header through SetHead, apply the gCommand and gCSV flags
' and show the positioned form.
Partial Module modMain

    'フォーム表示時に設定するコマンドのフラグ

    'コントロールキーの定数定義

    'CSV入力の動作フラグ

    '種別毎のフィールド数を格納する配列


    Public Function FOpen31(ByRef pHead As gHead, ByRef sYmd As String, Optional ByRef bNew As Boolean = False, Optional ByRef bDirect As Boolean = False) As Boolean

        ' The result stays False until the read loop completes, so the error path also reports
        ' failure to the caller.
        FOpen31 = False

        'フィールド数のカウンタ
        m31 = New String(13) {}
        m31(0) = 1
        m31(1) = 2
        m31(2) = 3
        m31(3) = 4
        m31(4) = 5
        m31(5) = 7
        m31(6) = 9
        m31(7) = 11
        m31(8) = 13
        m31(9) = 14
        m31(10) = 15
        m31(11) = 16
        m31(12) = 18
        m31(13) = 20
        ' f31 lines up record field positions with entries of m31, with -1 at positions 0 and 4.
        ' Within this function only its upper bound, 15, is read, and it limits which field
        ' positions reach the inner mapping below.
        f31 = New String(15) {}
        f31(0) = -1
        f31(1) = m31(1)
        f31(2) = m31(2)
        f31(3) = m31(3)
        f31(4) = -1
        f31(5) = m31(0)
        f31(6) = m31(4)
        f31(7) = m31(5)
        f31(8) = m31(6)
        f31(9) = m31(7)
        f31(10) = m31(8)
        f31(11) = m31(9)
        f31(12) = m31(10)
        f31(13) = m31(11)
        f31(14) = m31(12)
        f31(15) = m31(13)

        Dim rec As String
        Dim f() As String
        Dim i As Integer
        Dim c As Integer, idx As Integer
        Dim colname As String
        Dim fHead() As String
        Dim objFrm As New frmTsumiden
        Dim sPath As String
        'タイトル名を表示
        If bNew Then
            ' With bNew a temporary file named by the type code is read, so type 311 gives
            ' tmp311.txt. With bDirect, sBFile holds a full path, and because pHead is ByRef the
            ' caller's sBFile is cut down to the part after the last backslash.
            sPath = GetTempPath() & "\tmp" & pHead.sSyubetsu & ".txt"
        Else
            If bDirect Then
                sPath = pHead.sBFile
                pHead.sBFile = Mid(pHead.sBFile, InStrRev(pHead.sBFile, "\") + 1)

            Else
                sPath = pHead.sFolda & "\" & pHead.sBFile
            End If
        End If
        ' Only the code 311 gets the crude-oil title; every other code gets the petroleum-gas
        ' title.
        If pHead.sSyubetsu = "311" Then
            objFrm.lblTitle.Text = "原油船舶輸送状況"
            objFrm.Text = "原油船舶輸送状況"
        Else
            objFrm.lblTitle.Text = "石油ガス船舶輸送状況"
            objFrm.Text = "石油ガス船舶輸送状況"
        End If
        objFrm.mType = pHead.sSyubetsu
        objFrm.TABMAIN.SelectedTab.Text = objFrm.lblTitle.Text
        objFrm.Show()

        ' From here a runtime error while opening or reading jumps to ErrorHandler; the form
        ' already exists and is shown, so it is passed on to be closed.
        On Error GoTo ErrorHandler

        Dim fno As Integer = FreeFile()
        FileOpen(fno, sPath, OpenMode.Input)
        c = 0
        ' One read line can hold several records separated by line feeds, so it is split again on
        ' vbLf. c counts non-empty pieces across the whole file, so only the very first piece
        ' becomes the header.
        While Not EOF(fno)
            rec = LineInput(fno)
            rec = CutSpace(rec)
            Dim buf() As String = Split(rec, vbLf)
            For idx = 0 To UBound(buf)
                ' An empty piece is skipped; the remaining pieces of this read line are still read.
                If Len(buf(idx)) <= 0 Then Continue For
                f = Split(buf(idx), ",")
                ' mSyubetsu becomes "1" only when the header's first field is exactly "32"; any
                ' other value gives "0", which later decides which unit picture is visible.
                If c <= 0 Then
                    With objFrm.GRDHEAD

                        Call SetHeadGrid(objFrm.GRDHEAD, f, pHead, objFrm)

                        objFrm.mSyubetsu = "0"
                        If f(0) = "32" Then
                            objFrm.mSyubetsu = "1"
                        End If

                    End With
                Else
                    ' Only the four listed codes are accepted. Anything else closes the file and
                    ' the form before the message, so no partly filled form stays on screen.
                    Select Case f(0)
                        Case "301", "302", "311", "312"
                        Case Else
                            FileClose(fno)
                            objFrm.Close()
                            MsgBox("読み込んだデータの種別が不正です", MsgBoxStyle.Critical)
                            Return False
                    End Select
                    With objFrm.GRDTSUMIDEN1
                        ' Padding to Columns.Count elements lets short records be indexed up to
                        ' the last column; e.g. with 21 columns, a 9-field record grows to indices
                        ' 0 through 20 and the added fields are Nothing.
                        If UBound(f) < .Columns.Count - 1 Then ReDim Preserve f(.Columns.Count - 1)
                        Dim j As Integer
                        ' j is read before Rows.Add. When the grid keeps its trailing new-record
                        ' row, Add inserts ahead of it at this index, so the writes below land in
                        ' the added row.
                        j = .Rows.Count - 1
                        .Rows.Add()
                        ' Select Case takes the first matching branch, so fields 1 to 5 are placed
                        ' before the range checks. A field past Columns.Count is dropped, and
                        ' fields beyond 15 match no branch and are dropped too.
                        For i = 1 To UBound(f)
                            Select Case i
                                Case 1 To 3
                                    ' Fields 1 to 3 shift two columns right into columns 2 to 4,
                                    ' and field 4 goes to the last column.
                                    objFrm.GRDTSUMIDEN1(i + 1, j).Value = f(i)
                                Case 4
                                    objFrm.GRDTSUMIDEN1(.Columns.Count - 1, j).Value = f(i)
                                Case 5
                                    ' Column 1 keeps the raw code of field 5 and column 0 gets its
                                    ' name, looked up through GetOil for type 311 and through
                                    ' GetHanyo with the SEY key otherwise.
                                    If pHead.sSyubetsu = "311" Then
                                        objFrm.GRDTSUMIDEN1(i - 5, j).Value = GetOil(f(i), False)
                                    Else
                                        objFrm.GRDTSUMIDEN1(i - 5, j).Value = GetHanyo(f(i), "SEY")
                                    End If
                                    objFrm.GRDTSUMIDEN1(i - 4, j).Value = f(i)
                                Case Is > .Columns.Count
                                Case Is <= UBound(f31)
                                    ' Fields 7 to 10 and 15 put the raw code in one column and its
                                    ' looked-up name in the column just left of it. Field 6 and
                                    ' fields 11 to 13 are copied unchanged, the latter into
                                    ' columns 14 to 16.
                                    Select Case i
                                        Case 6
                                            objFrm.GRDTSUMIDEN1(5, j).Value = f(i)
                                        Case 7
                                            objFrm.GRDTSUMIDEN1(7, j).Value = f(i)
                                            objFrm.GRDTSUMIDEN1(6, j).Value = GetName(f(i), Kbn.e_tsumi, False)
                                        Case 8
                                            objFrm.GRDTSUMIDEN1(9, j).Value = f(i)
                                            objFrm.GRDTSUMIDEN1(8, j).Value = GetName(f(i), Kbn.e_tanker, False)
                                        Case 9
                                            objFrm.GRDTSUMIDEN1(11, j).Value = f(i)
                                            objFrm.GRDTSUMIDEN1(10, j).Value = GetName(f(i), Kbn.e_kyokyu, False)
                                        Case 10
                                            objFrm.GRDTSUMIDEN1(13, j).Value = f(i)
                                            objFrm.GRDTSUMIDEN1(12, j).Value = GetName(f(i), Kbn.e_kyokyu, False)
                                        Case 11, 12, 13
                                            objFrm.GRDTSUMIDEN1(i + 3, j).Value = f(i)
                                        Case 14
                                            objFrm.GRDTSUMIDEN1(18, j).Value = f(i)
                                            objFrm.GRDTSUMIDEN1(VK_CONTROL, j).Value = GetName(f(i), Kbn.e_kigyojigyosho, False)
                                        Case 15
                                            objFrm.GRDTSUMIDEN1(20, j).Value = f(i)
                                            objFrm.GRDTSUMIDEN1(19, j).Value = GetName(f(i), Kbn.e_SEP, False)
                                    End Select
                            End Select
                        Next i
                        ' The Tag is reassigned for every data record, so after the loop it holds
                        ' the JoinHead result for the last record only.
                        .Tag = JoinHead(f, 4)
                    End With
                End If
                c = c + 1
            Next
        End While
        FileClose(fno)

        ' Error trapping ends here, so failures in alignment, header setup or display reach the
        ' caller instead of ErrorHandler.
        On Error GoTo 0
        GrdAlignment(objFrm.mType, objFrm.GRDTSUMIDEN1)
        SetHead(objFrm.GRDHEAD, colname, sYmd, fHead, pHead, 11)

        objFrm.GRDTSUMIDEN1.Select()
        ' With an empty file no header or record is read and the grid stays empty, but the
        ' function still reaches this point and returns True.
        FOpen31 = True

        'タイトル変更に伴い見出しの単位を変更 2019.0822
        If objFrm.mSyubetsu = "0" Then
            ' The header's type flag picks which of the two unit pictures is shown.
            objFrm._PicSyu_0.Visible = True
            objFrm._PicSyu_1.Visible = False
            objFrm.mSyubetsu = "0"
        Else
            objFrm._PicSyu_0.Visible = False
            objFrm._PicSyu_1.Visible = True
            objFrm.mSyubetsu = "1"
        End If
        'Command表示可
        If gCommand = True Then
            ' gCommand is cleared after CheckItem, so the command setup applies to this form only
            ' and not to the next file opened.
            Call objFrm.CheckItem()
            gCommand = False
        End If
        If gCSV Then
            ' When gCSV is set, the loaded form starts marked as edited.
            objFrm.mblnEdit = True
        End If

        Call MoveFrm(objFrm)
        objFrm.Show()

        Exit Function

ErrorHandler:

        ' Reached only from a runtime error after the handler was set. FOpen31 is still False, so
        ' the caller sees failure.
        CloseFailedOpen(fno, objFrm)

    End Function

    ''' <summary>
    ''' Follows the same steps as FOpen31, but sends each record to one of three grids by the last
    ''' digit of its code and derives the form's type from the header when the form has none.
    ''' </summary>
    Public Function FOpen32(ByRef pHead As gHead, ByRef sYmd As String, Optional ByRef bNew As Boolean = False, Optional ByRef bDirect As Boolean = False) As Boolean

        FOpen32 = False

        'フィールド数のカウンタ
        m32 = New String(7) {}
        m32(0) = 0
        m32(1) = 1
        m32(2) = 2
        m32(3) = 4
        m32(4) = 6
        m32(5) = 7
        m32(6) = 9
        ' Only the upper bound of f32, 8, is read below, so fields 1 through 8 are the most that
        ' get mapped.
        f32 = New String(8) {}
        f32(0) = -1
        f32(1) = m32(0)
        f32(2) = m32(1)
        f32(3) = m32(2)
        f32(4) = -1
        f32(5) = m32(3)
        f32(6) = m32(4)
        f32(7) = m32(5)
        f32(8) = m32(6)

        Dim rec As String
        Dim f() As String
        Dim i As Integer
        Dim c As Integer
        Dim colname As String
        Dim fHead() As String
        Dim objFrm As New frmYunyuJisseki
        ' Unlike FOpen31, the form is shown before the path is resolved, and no title is set here.
        objFrm.Show()
        Dim sPath As String
        If bNew Then
            sPath = GetTempPath() & "\tmp" & pHead.sSyubetsu & ".txt"
        Else
            If bDirect Then
                sPath = pHead.sBFile
                pHead.sBFile = Mid(pHead.sBFile, InStrRev(pHead.sBFile, "\") + 1)

            Else
                sPath = pHead.sFolda & "\" & pHead.sBFile
            End If
        End If

        On Error GoTo ErrorHandler

        Dim fno As Integer = FreeFile()
        FileOpen(fno, sPath, OpenMode.Input)
        c = 0
        Dim buf() As String, idx As Integer
        While Not EOF(fno)
            rec = LineInput(fno)
            rec = CutSpace(rec)
            buf = Split(rec, vbLf)
            For idx = 0 To UBound(buf)
                ' An empty piece ends the rest of the current read line instead of skipping only
                ' that piece; reading resumes with the next line.
                If Len(buf(idx)) <= 0 Then Exit For
                f = Split(buf(idx), ",")

                If c <= 0 Then
                    With objFrm.GRDHEAD

                        Call SetHeadGrid(objFrm.GRDHEAD, f, pHead, objFrm)
                        objFrm.mSyubetsu = "0"
                        If f(0) = "32" Then
                            objFrm.mSyubetsu = "1"
                        End If
                        ' mType is filled from the header only while it is empty; e.g. a header
                        ' first field of "32" gives "322".
                        If Len(objFrm.mType) <= 0 Then
                            objFrm.mType = "32" & Right(f(0), 1)
                        End If
                    End With
                Else
                    Select Case f(0)
                        Case "321", "322", "323", "324"
                        Case Else
                            FileClose(fno)

                            objFrm.Close()
                            MsgBox("読み込んだデータの種別が不正です", MsgBoxStyle.Critical)
                            Return False
                    End Select
                    Dim grid As DataGridView
                    ' The last digit picks the grid: 1 and 4 both go to GRDYUNYU1, 2 goes to
                    ' GRDYUNYU2 and 3 goes to GRDYUNYU3.
                    Select Case Right(f(0), 1)
                        Case "1"
                            grid = objFrm.GRDYUNYU1
                        Case "2"
                            grid = objFrm.GRDYUNYU2
                        Case "3"
                            grid = objFrm.GRDYUNYU3
                        Case "4"
                            grid = objFrm.GRDYUNYU1
                    End Select
                    ' This pad gives Columns.Count + 1 elements, one more than in FOpen31; with 10
                    ' columns a 6-field record grows to indices 0 through 10.
                    If UBound(f) < grid.Columns.Count Then ReDim Preserve f(grid.Columns.Count)
                    Dim j As Integer
                    j = grid.Rows.Count - 1
                    grid.Rows.Add()
                    ' Fields 1 to 3 go to columns 0 to 2 and field 4 to the last column. Fields
                    ' past Columns.Count or past 8 are dropped.
                    For i = 1 To UBound(f)
                        Select Case i
                            Case Is < 4
                                grid(i - 1, j).Value = f(i)
                            Case 4
                                grid(grid.Columns.Count - 1, j).Value = f(i)
                            Case Is > grid.Columns.Count
                            Case Is <= UBound(f32)
                                ' Fields 5, 6 and 8 put the raw code one column right of its
                                ' looked-up name. For field 6 the lookup kind depends on the
                                ' record: crude-oil names for 321 and SEY names for the rest.
                                Select Case i
                                    Case 5
                                        grid(4, j).Value = f(i)
                                        grid(3, j).Value = GetName(f(i), Kbn.e_kigyojigyosho, False)
                                    Case 6
                                        grid(6, j).Value = f(i)
                                        If f(0) = "321" Then
                                            grid(5, j).Value = GetName(f(i), Kbn.e_genyu, False)
                                        Else
                                            grid(5, j).Value = GetName(f(i), Kbn.e_SEY, False)
                                        End If
                                    Case 7
                                        grid(7, j).Value = f(i)
                                    Case 8
                                        grid(9, j).Value = f(i)
                                        grid(8, j).Value = GetName(f(i), Kbn.e_tanker, False)
                                End Select
                        End Select
                    Next i
                    ' Each grid's Tag ends up holding the JoinHead result for the last record
                    ' routed to that grid.
                    grid.Tag = JoinHead(f, 0)

                End If
                c = c + 1
            Next
        End While
        FileClose(fno)

        On Error GoTo 0
        ' Writing mType back into the ByRef pHead lets SetHead and the caller see the type derived
        ' from the header.
        pHead.sSyubetsu = objFrm.mType
        SetHead(objFrm.GRDHEAD, colname, sYmd, fHead, pHead, 11)

        ' All three grids are aligned, including any that received no rows.
        GrdAlignment(objFrm.mType, objFrm.GRDYUNYU1)
        GrdAlignment(objFrm.mType, objFrm.GRDYUNYU2)
        GrdAlignment(objFrm.mType, objFrm.GRDYUNYU3)

        FOpen32 = True
        'タイトル変更に伴い見出しの単位を変更 2019.0822
        If objFrm.mSyubetsu = "0" Then
            objFrm._PicSyu_0.Visible = True
            objFrm._PicSyu_1.Visible = False
            objFrm.mSyubetsu = "0"
        Else
            objFrm._PicSyu_0.Visible = False
            objFrm._PicSyu_1.Visible = True
            objFrm.mSyubetsu = "1"
        End If
        'Command表示可
        If gCommand = True Then
            Call objFrm.CheckItem()
            gCommand = False
        End If
        If gCSV Then
            objFrm.mblnEdit = True
        End If
        Call MoveFrm(objFrm)
        objFrm.Show()

        Exit Function

ErrorHandler:

        ' FOpen32 is still False here, so a read error reports failure after the file and the form
        ' are handed to CloseFailedOpen.
        CloseFailedOpen(fno, objFrm)

    End Function

End Module
