' Loads a comma-separated export file into a new frmYusyutuJisseki form and shows it, returning
' True on success and False when a record type is not recognised or an I/O error occurs. The first
' record of the file fills the header grid and sets the form's mSyubetsu and mType. Each later
' record goes to one of three detail grids chosen by its type code. After reading, the header is
' finalised, the detail grids are aligned by mType, and optional global flags are applied and
' cleared.
Partial Module modMain
    Public Function FOpen33(ByRef pHead As gHead, ByRef sYmd As String, Optional ByRef bNew As Boolean = False, Optional ByRef bDirect As Boolean = False) As Boolean
        Dim c As Integer
        Dim sLine As String
        Dim cT() As String
        Dim cTL() As String
        Dim sFLNM As String
        Dim FileNum As Integer
        ReDim m33(7)
        m33(0) = "0"
        m33(1) = "1"
        m33(2) = "2"
        m33(3) = "4"
        m33(4) = "6"
        m33(5) = "7"
        m33(6) = "9"
        ReDim f33(8)
        f33(0) = "-1"
        f33(1) = m33(0)
        f33(2) = m33(1)
        f33(3) = m33(2)
        f33(4) = "-1"
        f33(5) = m33(3)
        f33(6) = m33(4)
        f33(7) = m33(5)
        f33(8) = m33(6)

        Dim sline1 As String
        Dim cT1() As String
        Dim lp, lp2 As Integer
        Dim grd As DataGridView
        Dim drow As Integer
        Dim o As frmYusyutuJisseki
        o = New frmYusyutuJisseki
        o.Show()
        ' With bNew, the file is a temp file named after pHead.sSyubetsu. With bDirect, sBFile
        ' holds a full path and is cut to its file name after use. Otherwise sBFile is joined to
        ' sFolda.
        If bNew Then
            sFLNM = GetTempPath() & "\tmp" & pHead.sSyubetsu & ".txt"
        Else
            If bDirect Then
                sFLNM = pHead.sBFile
                pHead.sBFile = Mid(pHead.sBFile, InStrRev(pHead.sBFile, "\") + 1)
            Else
                sFLNM = pHead.sFolda & "\" & pHead.sBFile
            End If
        End If
        ' From here until the file is closed, any runtime error jumps to ErrorHandler, and the
        ' function returns False.
        On Error GoTo ErrorHandler

        FileNum = FreeFile()
        FileOpen(FileNum, sFLNM, OpenMode.Input)
        Do Until EOF(FileNum)
            sLine = LineInput(FileNum)
            ' A physical line may hold several records separated by line feeds, so each segment is
            ' treated as its own record and an empty segment ends that line.
            sLine = CutSpace(sLine)
            cT = Split(sLine, Chr(10))
            drow = 0
            For lp = 0 To UBound(cT)
                If Len(cT(lp)) <= 0 Then Exit For
                cTL = Split(cT(lp), ",")
                ' c counts records across the whole file, so only the very first record is taken
                ' as the header.
                If c <= 0 Then
                    With o
                        grd = .GRDHEAD
                        Call SetHeadGrid(grd, cTL, pHead, o)
                        .mSyubetsu = "0"
                        ' mType keeps any value it already has; otherwise a header of "32" gives
                        ' "332".
                        If cTL(0) = "32" Then .mSyubetsu = "1"
                        If Len(.mType) <= 0 Then .mType = "33" & Right(cTL(0), 1)
                    End With
                    grd = Nothing
                Else
                    Select Case cTL(0)
                        ' Record types 331, 332 and 333 go to grids 1, 2 and 3, and 343 also goes
                        ' to grid 3.
                        Case "331", "332", "333", "343"
                            With o
                                Select Case Right(cTL(0), 1)
                                    Case "1" : grd = .GRDYUSYUTU1
                                    Case "2" : grd = .GRDYUSYUTU2
                                    Case "3" : grd = .GRDYUSYUTU3
                                    Case "4" : grd = .GRDYUSYUTU3
                                End Select
                                ' Short records are padded to the grid's column count, so the loop
                                ' below can write up to the last column even when trailing fields
                                ' are missing.
                                If UBound(cTL) < (grd.Columns.Count - 1) Then
                                    ReDim Preserve cTL(grd.Columns.Count - 1)
                                End If
                                ' drow is read before Rows.Add and is then used as the index of
                                ' the row being filled.
                                drow = grd.Rows.Count - 1
                                grd.Rows.Add()
                                For lp2 = 1 To UBound(cTL)
                                    ' Field 1 goes to column 0, field 2 to column 1 and field 3 to
                                    ' column 2. Field 4 goes to the last column. Fields 5 to 8 are
                                    ' placed by record type, and fields past UBound(f33) = 8 are
                                    ' skipped.
                                    Select Case lp2
                                        Case Is < 4 : grd.Item(lp2 - 1, drow).Value = cTL(lp2)
                                        Case 4 : grd.Item((grd.Columns.Count - 1), drow).Value = cTL(lp2)
                                        Case Is > UBound(f33) : Continue For
                                        Case Is <= UBound(f33)
                                            If cTL(0) <> "333" Then
                                                Select Case lp2
                                                    Case 5
                                                        grd.Item(4, drow).Value = cTL(lp2)
                                                        ' Each GetName call stores the looked-up name one
                                                        ' column to the left of the code. For example, field
                                                        ' 5 of a 331 record fills column 4 with the code and
                                                        ' column 3 with its name.
                                                        grd.Item(3, drow).Value = GetName(cTL(lp2), Kbn.e_kigyojigyosho, False)
                                                    Case 6
                                                        If cTL(0) = "331" Then
                                                            grd.Item(6, drow).Value = cTL(lp2)
                                                            grd.Item(5, drow).Value = GetName(cTL(lp2), Kbn.e_genyu, False)
                                                        Else
                                                            grd.Item(6, drow).Value = cTL(lp2)
                                                            grd.Item(5, drow).Value = GetName(cTL(lp2), Kbn.e_SEY, False)
                                                        End If
                                                    Case 7
                                                        grd.Item(7, drow).Value = cTL(lp2)
                                                    Case 8
                                                        grd.Item(9, drow).Value = cTL(lp2)
                                                        grd.Item(8, drow).Value = GetName(cTL(lp2), Kbn.e_chiiki, False)
                                                End Select
                                            Else
                                                ' 333
                                                If lp2 = 6 Then
                                                    grd.Item(5, drow).Value = cTL(lp2)
                                                ElseIf lp2 = 5 Then
                                                    grd.Item(4, drow).Value = cTL(lp2)
                                                    grd.Item(3, drow).Value = GetName(cTL(lp2), Kbn.e_SEY, False)
                                                End If
                                            End If
                                    End Select
                                Next
                                ' Tag is overwritten on every record, so each grid keeps the
                                ' joined fields of the last record it received.
                                grd.Tag = JoinHead(cTL, 0)
                            End With
                        ' On an unknown type the file and form are closed, an invalid-data message
                        ' is shown, and False is returned.
                        Case Else
                            FileClose(FileNum)
                            Call o.Close()
                            Call MsgBox("読み込んだデータの種別が不正です", MsgBoxStyle.Critical)
                            Exit Function
                    End Select
                End If
                c = c + 1
            Next
        Loop
        FileClose(FileNum)

        On Error GoTo 0
        pHead.sSyubetsu = o.mType
        grd = o.GRDHEAD
        ' pHead.sSyubetsu is updated from mType before SetHead runs, so the header is built with
        ' the type found in the file.
        Call SetHead(grd, sline1, sYmd, cT1, pHead, 11)
        o.GRDHEAD = grd
        grd = o.GRDYUSYUTU1
        Call GrdAlignment(o.mType, grd)
        grd = o.GRDYUSYUTU2
        Call GrdAlignment(o.mType, grd)
        grd = o.GRDYUSYUTU3
        Call GrdAlignment(o.mType, grd)
        FOpen33 = True

        ' Only one of the two pictures is shown, matching the type taken from the header record.
        If o.mSyubetsu = "0" Then
            o._PicSyu_0.Visible = True
            o._PicSyu_1.Visible = False
            o.mSyubetsu = "0"
        Else
            o._PicSyu_0.Visible = False
            o._PicSyu_1.Visible = True
            o.mSyubetsu = "1"
        End If
        If gCommand Then
            Call o.CheckItem()
            ' gCommand is cleared so that CheckItem runs only for this open and not for later
            ' ones.
            gCommand = False
        End If
        If gCSV Then
            o.mblnEdit = True
        End If
        Call MoveFrm(o)
        o.Show()
        Exit Function

ErrorHandler:

        ' CloseFailedOpen receives the file number and form, and the function returns its default
        ' False.
        CloseFailedOpen(FileNum, o)

    End Function


End Module
