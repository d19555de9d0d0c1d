Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module modMain

    ' ネットワークサーバーのIPアドレスとフォルダ
    '//エクセルテンプレートから記載要領を取得する際のコマンドライン

    Private Function SetData(ByRef mHead As gHead, ByRef sData() As String) As String
        '****************************************************************************************************
        '   機能        :ファイル一覧作成用クエリ生成
        '   機能説明    :
        '   備考        :
        '---------------------------------------------------------------------------------------------------
        Dim strSql As String
        '****************************************************************************************************

        If Len(SERVERIP) <= 0 Then
            ' Both server settings are checked before any SQL is built. A missing IP shows a
            ' critical message and the function returns at once, with no query text.
            Call SetMsgBox("ネットワークサーバーのIPアドレス設定が不明なため、個票ファイルの取得ができません。" & vbCrLf &
                            "サーバーのIPアドレスの設定を確認してください。", MsgBoxStyle.Critical)
            Exit Function
        End If
        ' This check runs only after the IP check has passed, so one call shows at most one
        ' message.
        If Len(SERVERDIR) <= 0 Then
            Call SetMsgBox("ネットワークサーバーのディレクトリ設定が不明なため、個票ファイルの取得ができません。" & vbCrLf &
                            "サーバーのディレクトリの設定を確認してください。", MsgBoxStyle.Critical)
            Exit Function
        End If

        ' The query unions four tables, each giving the same eleven columns in the same order:
        ' data date, company code and name, site code and name, a date, a type, two file columns,
        ' a literal naming the source table, and an execution day. The literal tells a reader of
        ' the combined rows which table each row came from. UNION without ALL also drops duplicate
        ' rows.
        strSql = "SELECT DISTINCT "
        ' ネットワークファイル（関連データである方）
        strSql = strSql & "    SY_ERRZUMI.DataDate, "
        strSql = strSql & "     SY_ERRZUMI.KigyoCode, "
        strSql = strSql & "    MT_KIGYO.KIGYONAME, "
        strSql = strSql & "     SY_ERRZUMI.JigyoshoCode, "
        ' The company name and the site name both come from a column called KIGYONAME, first in
        ' MT_KIGYO and then in MT_JIGYO.
        strSql = strSql & "    MT_JIGYO.KIGYONAME, "
        strSql = strSql & "     SY_ERRZUMI.JushinDate, "
        strSql = strSql & "     SY_ERRZUMI.Type, "
        strSql = strSql & "     SY_ERRZUMI.MotoFile, "
        strSql = strSql & "     SY_ERRZUMI.BFile, "
        strSql = strSql & "     'ERRZUM' "
        ' The first two tables have no execution day, so an empty literal fills the eleventh
        ' column. This keeps the column count equal across the UNION.
        strSql = strSql & "     ,'' "
        ' The site master is matched on company code joined to site code. Both joins are LEFT, so
        ' rows with no master entry still appear, with null names.
        strSql = strSql & "FROM (SY_ERRZUMI LEFT JOIN MT_JIGYO ON SY_ERRZUMI.KigyoCode+SY_ERRZUMI.JigyoshoCode = MT_JIGYO.KigyoJigyoshoCode)  LEFT JOIN MT_KIGYO ON SY_ERRZUMI.KigyoCode = MT_KIGYO.KigyoCode "

        ' sData(0) is matched against the type column, sData(1) against the receive date and
        ' sData(2) against the source file name. Each value is placed in the SQL text as a quoted
        ' literal.
        strSql = strSql & "WHERE JUSHINDATE='" & sData(1) & "' "
        strSql = strSql & "AND MOTOFILE='" & sData(2) & "' "
        strSql = strSql & "AND SY_ERRZUMI.TYPE='" & sData(0) & "' "

        strSql = strSql & "UNION SELECT DISTINCT "
        strSql = strSql & "    SY_KAKZUMI.DataDate, "
        strSql = strSql & "     SY_KAKZUMI.KigyoCode, "
        strSql = strSql & "    MT_KIGYO.KIGYONAME, "
        strSql = strSql & "     SY_KAKZUMI.JigyoshoCode, "
        strSql = strSql & "    MT_JIGYO.KIGYONAME, "
        strSql = strSql & "     SY_KAKZUMI.JushinDate, "
        strSql = strSql & "     SY_KAKZUMI.Type, "
        strSql = strSql & "     SY_KAKZUMI.MotoFile, "
        strSql = strSql & "     SY_KAKZUMI.BFile, "
        strSql = strSql & "     'KAKZUM' "
        strSql = strSql & "     ,'' "
        strSql = strSql & "FROM (SY_KAKZUMI LEFT JOIN MT_JIGYO ON SY_KAKZUMI.KigyoCode+SY_KAKZUMI.JigyoshoCode = MT_JIGYO.KigyoJigyoshoCode)  LEFT JOIN MT_KIGYO ON SY_KAKZUMI.KigyoCode = MT_KIGYO.KigyoCode "

        strSql = strSql & "WHERE JUSHINDATE='" & sData(1) & "' "
        strSql = strSql & "AND MOTOFILE='" & sData(2) & "' "
        strSql = strSql & "AND SY_KAKZUMI.TYPE='" & sData(0) & "' "

        ' The two tables ending in 2 have no BFile column, so MotoFile fills both file columns.
        ' SoushinDate and ReportType take the date and type positions.
        strSql = strSql & "UNION SELECT DISTINCT "
        strSql = strSql & "    SYM_ERRZUMI2.DataDate, "
        strSql = strSql & "     SYM_ERRZUMI2.KigyoCode, "
        strSql = strSql & "    MT_KIGYO.KIGYONAME, "
        strSql = strSql & "     SYM_ERRZUMI2.JigyoshoCode, "
        strSql = strSql & "    MT_JIGYO.KIGYONAME, "
        strSql = strSql & "     SYM_ERRZUMI2.SoushinDate, "
        strSql = strSql & "     SYM_ERRZUMI2.ReportType, "
        strSql = strSql & "     SYM_ERRZUMI2.MotoFile, "
        strSql = strSql & "     SYM_ERRZUMI2.MotoFile, "
        strSql = strSql & "     'ERRZUM2' "
        strSql = strSql & "     ,SYM_ERRZUMI2.Execute_Day "
        strSql = strSql & "FROM (SYM_ERRZUMI2 LEFT JOIN MT_JIGYO ON SYM_ERRZUMI2.KigyoCode+SYM_ERRZUMI2.JigyoshoCode = MT_JIGYO.KigyoJigyoshoCode)  LEFT JOIN MT_KIGYO ON SYM_ERRZUMI2.KigyoCode = MT_KIGYO.KigyoCode "

        ' These branches take their date from SY_ERRKEKKA2. It is joined on the combined company
        ' and site code, data date, report type, PrsSeqNo and InputCnt. Because the WHERE tests
        ' EK2.Execute_Day, rows with no match have a null day and drop out.
        strSql = strSql & "LEFT JOIN (SELECT DISTINCT DataDate, KigyoCode, JigyoshoCode, ReportType, PrsSeqNo, InputCnt,EXECUTE_DAY FROM SY_ERRKEKKA2) AS EK2 ON SYM_ERRZUMI2.KigyoCode+SYM_ERRZUMI2.JigyoshoCode = EK2.KigyoCode+EK2.JigyoshoCode "
        strSql = strSql & "AND SYM_ERRZUMI2.DataDate=EK2.DataDate "
        strSql = strSql & "AND SYM_ERRZUMI2.ReportType=EK2.ReportType "
        strSql = strSql & "AND SYM_ERRZUMI2.PrsSeqNo=EK2.PrsSeqNo "
        strSql = strSql & "AND SYM_ERRZUMI2.InputCnt=EK2.InputCnt "

        ' Here sData(1) is compared with the execution day, while the first two branches compare
        ' it with JushinDate.
        strSql = strSql & "WHERE EK2.Execute_Day='" & sData(1) & "' "
        strSql = strSql & "AND MOTOFILE='" & sData(2) & "' "
        strSql = strSql & "AND SYM_ERRZUMI2.ReportType='" & sData(0) & "' "

        strSql = strSql & "UNION SELECT DISTINCT "
        strSql = strSql & "    SYM_KAKZUMI2.DataDate, "
        strSql = strSql & "     SYM_KAKZUMI2.KigyoCode, "
        strSql = strSql & "    MT_KIGYO.KIGYONAME, "
        strSql = strSql & "     SYM_KAKZUMI2.JigyoshoCode, "
        strSql = strSql & "    MT_JIGYO.KIGYONAME, "
        strSql = strSql & "     SYM_KAKZUMI2.SoushinDate, "
        strSql = strSql & "     SYM_KAKZUMI2.ReportType, "
        strSql = strSql & "     SYM_KAKZUMI2.MotoFile, "
        strSql = strSql & "     SYM_KAKZUMI2.MotoFile, "
        strSql = strSql & "     'KAKZUM2' "
        strSql = strSql & "     ,SYM_KAKZUMI2.Execute_Day "
        strSql = strSql & "FROM (SYM_KAKZUMI2 LEFT JOIN MT_JIGYO ON SYM_KAKZUMI2.KigyoCode+SYM_KAKZUMI2.JigyoshoCode = MT_JIGYO.KigyoJigyoshoCode)  LEFT JOIN MT_KIGYO ON SYM_KAKZUMI2.KigyoCode = MT_KIGYO.KigyoCode "
        strSql = strSql & "LEFT JOIN (SELECT DISTINCT DataDate, KigyoCode, JigyoshoCode, ReportType, PrsSeqNo, InputCnt,EXECUTE_DAY FROM SY_ERRKEKKA2) AS EK2 ON SYM_KAKZUMI2.KigyoCode+SYM_KAKZUMI2.JigyoshoCode = EK2.KigyoCode+EK2.JigyoshoCode "
        strSql = strSql & "AND SYM_KAKZUMI2.DataDate=EK2.DataDate "
        strSql = strSql & "AND SYM_KAKZUMI2.ReportType=EK2.ReportType "
        strSql = strSql & "AND SYM_KAKZUMI2.PrsSeqNo=EK2.PrsSeqNo "
        strSql = strSql & "AND SYM_KAKZUMI2.InputCnt=EK2.InputCnt "

        strSql = strSql & "WHERE EK2.Execute_Day='" & sData(1) & "' "
        strSql = strSql & "AND MOTOFILE='" & sData(2) & "' "
        strSql = strSql & "AND SYM_KAKZUMI2.ReportType='" & sData(0) & "' "
    End Function

    ''' <summary>
    ''' Joins s(0) through s(c) with commas, or the whole array when c is -1. c is capped at
    ''' UBound(s). E.g. s = {"a","b","c","d"} with c = 1 gives "a,b". Any error jumps to E_Exit and
    ''' returns Nothing.
    ''' </summary>
    Public Function JoinHead(ByRef s() As String, Optional ByRef c As Integer = -1) As String
        Dim i As Integer
        Dim lCnt As Integer
        On Error GoTo E_Exit
        If c = -1 Then
            lCnt = UBound(s)
        Else
            lCnt = c
            If UBound(s) < lCnt Then
                lCnt = UBound(s)
            End If
        End If
        For i = 0 To lCnt
            JoinHead = JoinHead & s(i) & ","
        Next
        ' Drops the comma left by the last pass. If c is below -1 the loop never runs, Left gets a
        ' length of -1 and raises an error, and the error path returns Nothing.
        JoinHead = VB.Left(JoinHead, Len(JoinHead) - 1)
        Exit Function
E_Exit:
    End Function

    ''' <summary>
    ''' Always returns False, whatever pID holds; HaitaOut below does the same.
    ''' </summary>
    Public Function HaitaIn(ByRef pID As String) As Boolean
        Return False
    End Function
    Public Function HaitaOut(ByRef pID As String) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Writes the prompt to the status display through Status, then shows a modal MsgBox and
    ''' returns the button chosen, boxed as Object.
    ''' </summary>
    Public Function SetMsgBox(ByRef pPrompt As String, Optional ByRef pBoxStyle As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef Title As String = "") As Object
        '****************************************************************************************************
        'システム名 : 共通フォルダ
        '機能          : メッセージを表示する
        '機能説明    :
        '備考          :
        '****************************************************************************************************

        Call Status(pPrompt)

        ' Title is ByRef, so the caller's variable also receives the application title when it was
        ' empty.
        If Len(Title) <= 0 Then
            'タイトル文字が不明なときはアプリケーション情報から取得する
            Title = My.Application.Info.Title
        End If
        'メッセージボックスを表示する
        SetMsgBox = MsgBox(pPrompt, pBoxStyle, Title)

    End Function

    Public Sub SetHead(ByRef GRDHEAD As DataGridView, ByRef sCsv As String, ByRef sYmd As String, ByRef sData() As String, ByRef pHead As gHead, Optional ByRef cnt As Integer = 5)

    End Sub
    ''' <summary>
    ''' Clears column 10 in rows 3 to 16, except rows 14 and 15. Math.Min keeps the loop inside a
    ''' shorter grid: with 12 rows it runs over rows 3 to 11.
    ''' </summary>
    Private Sub GRD51FRMT(ByRef GRD As DataGridView)
        Dim i As Integer

        '//セルの書式を設定
        If GRD.Rows.Count <= 10 Then
            Exit Sub
        End If

        For i = 3 To Math.Min(16, GRD.Rows.Count - 1)
            With GRD
                Select Case i
                    Case 14, 15
                    Case Else
                        GRD.Item(10, i).Value = Nothing
                End Select
            End With
        Next

    End Sub
    ''' <summary>
    ''' Opens a 30x-type file into a new frmGKeikaku. The first record fills the header grid and
    ''' each later record becomes one row of GRDTSUMIDEN1. The function returns True only when the
    ''' whole file loads. It returns False on a bad detail type or a read error.
    ''' </summary>
    Public Function FOpen30(ByRef pHead As gHead, ByRef sYmd As String, Optional ByRef bNew As Boolean = False, Optional ByRef bDirect As Boolean = False) As Boolean
        '****************************************************************************************************
        '   機能      :個票を開く
        '   返り値    :TRUE=正常,FALSE=異常
        '   機能説明  :
        '   備考      :
        '---------------------------------------------------------------------------------------------------
        Dim i As Integer
        Dim j As Integer
        Dim lRec As String
        Dim lData() As String
        Dim lHead() As String

        Dim cnt As Integer
        Dim sCsv As String
        Dim sData() As String
        Dim sFile As String
        Dim frm As frmGKeikaku
        Dim src As DataGridView
        Dim GRD As DataGridView
        Dim r1 As Integer
        Dim bRtn As Boolean
        Dim c As Integer
        '****************************************************************************************************
        m30 = New String(12) {}
        m30(0) = 1
        m30(1) = 2
        m30(2) = 3
        m30(3) = 4
        m30(4) = 5
        m30(5) = 7
        m30(6) = 9
        m30(7) = 11
        m30(8) = 13
        m30(9) = 14
        m30(10) = 15
        m30(11) = 16
        m30(12) = 18
        f30 = New String(14) {}
        f30(0) = -1
        f30(1) = m30(1)
        f30(2) = m30(2)
        f30(3) = m30(3)
        f30(4) = -1
        f30(5) = m30(0)
        f30(6) = m30(4)
        f30(7) = m30(5)
        f30(8) = m30(6)
        f30(9) = m30(7)
        f30(10) = m30(8)
        f30(11) = m30(9)
        f30(12) = m30(10)
        f30(13) = m30(11)
        f30(14) = m30(12)

        frm = New frmGKeikaku

        ' Only type "301" gets the first title; any other type gets the second.
        If pHead.sSyubetsu = "301" Then
            frm.lblTitle.Text = "原油船積計画"
            frm.Text = "原油船積計画"
        Else
            frm.lblTitle.Text = "石油ガス船積計画"
            frm.Text = "石油ガス船積計画"
        End If
        frm.mType = pHead.sSyubetsu

        ' The selected tab takes the same caption as the title label.
        frm.TABMAIN.SelectedTab.Text = frm.lblTitle.Text

        frm.Show()
        ' bNew reads tmp<type>.txt from the temp folder and takes priority over bDirect. bDirect
        ' treats sBFile as a full path. Otherwise the folder and file name are joined.
        If bNew = True Then
            sFile = GetTempPath & "\tmp" & pHead.sSyubetsu & ".txt"
        Else
            If bDirect Then
                sFile = pHead.sBFile
                ' pHead is ByRef, so the caller's sBFile becomes the text after the last
                ' backslash. With no backslash, InStrRev gives 0 and the whole string stays.
                pHead.sBFile = Mid(pHead.sBFile, InStrRev(pHead.sBFile, "\") + 1)
            Else
                sFile = pHead.sFolda & "\" & pHead.sBFile
            End If
        End If

        ' Errors raised before this point, such as while building the form, are not caught here
        ' and go to the caller.
        On Error GoTo ErrorHandler

        r1 = FreeFile()
        FileOpen(r1, sFile, OpenMode.Input)

        Do Until EOF(r1)
            lRec = LineInput(r1)
            lRec = CutSpace(lRec)
            ' One read line can hold several LF-separated records. Spaces have already been
            ' removed, so padded fields arrive without them.
            lData = Split(lRec, vbLf)
            For i = 0 To UBound(lData)
                ' An empty piece ends the scan of this read line, so any records after it on the
                ' same line are not loaded.
                If Len(lData(i)) <= 0 Then Exit For
                lHead = Split(lData(i), ",")
                ' cnt counts records across the whole file, so only the very first record goes to
                ' the header grid.
                If cnt <= 0 Then
                    GRD = frm.GRDHEAD
                    Call SetHeadGrid(frm.GRDHEAD, lHead, pHead, frm)

                    '種別を設定
                    frm.mSyubetsu = "0"
                    ' mSyubetsu later decides which of _PicSyu_0 and _PicSyu_1 is shown.
                    If lHead(0) = "32" Then frm.mSyubetsu = "1"
                    GRD = Nothing

                Else
                    ' Detail records must be 301, 302, 311 or 312. Any other type closes the file
                    ' and the form and returns False.
                    Select Case lHead(0)
                        Case "301", "302", "311", "312"
                        Case Else
                            FileClose(r1)
                            frm.Close()
                            MsgBox("読み込んだデータの種別が不正です", vbCritical)
                            Exit Function
                    End Select

                    GRD = frm.GRDTSUMIDEN1
                    ' Padding makes every column index up to the last one valid; the added fields
                    ' are Nothing.
                    If UBound(lHead) < GRD.Columns.Count - 1 Then
                        ReDim Preserve lHead(GRD.Columns.Count - 1)
                    End If
                    ' E.g. an empty grid holding only its new-row entry has Count 1, so c is 0.
                    ' Add then inserts at index 0, and c names the added row.
                    c = GRD.Rows.Count - 1
                    GRD.Rows.Add()
                    ' Fields 1–3 go to columns 2–4 and field 4 to the last column. Field 5 puts
                    ' its looked-up name in column 0 and its code in column 1.
                    For j = 1 To UBound(lHead)
                        Select Case j
                            Case 1 To 3
                                GRD.Item(j + 1, c).Value = lHead(j)
                            Case 4
                                frm.GRDTSUMIDEN1.Item(GRD.Columns.Count - 1, c).Value = lHead(j)
                            Case 5
                                If pHead.sSyubetsu = "301" Then
                                    GRD.Item(0, c).Value = GetOil(lHead(j), False)
                                Else
                                    GRD.Item(0, c).Value = GetHanyo(lHead(j), "SEY")
                                End If
                                GRD.Item(1, c).Value = lHead(j)

                            ' Select Case takes the first matching case, so j equal to
                            ' Columns.Count matches neither this case nor the next. That field is
                            ' skipped without leaving the loop. Only a larger j ends the loop.
                            Case Is > GRD.Columns.Count
                                '列数を超える項目は読み飛ばす
                                Exit For
                            Case Is <= GRD.Columns.Count - 1
                                Select Case j
                                    ' Coded fields put the code in one column and its looked-up
                                    ' name in the column before it, e.g. field 7 puts the code in
                                    ' column 7 and the name in column 6. Fields 11–13 go straight
                                    ' to columns 14–16.
                                    Case 6
                                        GRD.Item(5, c).Value = lHead(j)
                                    Case 7
                                        GRD.Item(7, c).Value = lHead(j)
                                        GRD.Item(6, c).Value = GetName(lHead(j), Kbn.e_tsumi, False)
                                    Case 8
                                        GRD.Item(9, c).Value = lHead(j)
                                        GRD.Item(8, c).Value = GetName(lHead(j), Kbn.e_tanker, False)
                                    Case 9
                                        GRD.Item(11, c).Value = lHead(j)
                                        GRD.Item(10, c).Value = GetName(lHead(j), Kbn.e_kyokyu, False)
                                    Case 10
                                        GRD.Item(13, c).Value = lHead(j)
                                        GRD.Item(12, c).Value = GetName(lHead(j), Kbn.e_kyokyu, False)
                                    Case 11, 12, 13
                                        GRD.Item(j + 3, c).Value = lHead(j)
                                    Case 14
                                        GRD.Item(18, c).Value = lHead(j)
                                        GRD.Item(17, c).Value = GetName(lHead(j), Kbn.e_kigyojigyosho, False)
                                End Select
                        End Select
                    Next
                    src = GRD
                    ' Rewritten for each row, so after loading the Tag holds fields 0–4 of the
                    ' last record. E.g. "301,a,b,c,d,e" gives "301,a,b,c,d".
                    src.Tag = JoinHead(lHead, 4)
                    GRD = Nothing

                End If
                cnt = cnt + 1
            Next
        Loop
        FileClose(r1)

        ' From here on, errors go to the caller instead of ErrorHandler.
        On Error GoTo 0
        Call SetHead(frm.GRDHEAD, sCsv, sYmd, sData, pHead, 11)
        frm.GRDTSUMIDEN1.Select()

        'データ部へテキスト配置
        Call GrdAlignment(pHead.sSyubetsu, frm.GRDTSUMIDEN1)

        '戻り値 TRUE
        bRtn = True

        ' Exactly one unit picture is shown. Any mSyubetsu other than "0" is normalised to "1".
        If frm.mSyubetsu = "0" Then
            frm._PicSyu_0.Visible = True
            frm._PicSyu_1.Visible = False
            frm.mSyubetsu = "0"
        Else
            frm._PicSyu_0.Visible = False
            frm._PicSyu_1.Visible = True
            frm.mSyubetsu = "1"
        End If
        ' gCommand is cleared after one use, so only the first form opened after it is set runs
        ' CheckItem.
        If gCommand Then
            frm.CheckItem()
            gCommand = False
        Else
            'CheckItem()は処理が重いため、gCommand=TRUE（記載要領からの起動）の時のみ実行する
        End If

        ' gCSV marks the form as edited. Unlike gCommand, it is not cleared here.
        If gCSV Then
            frm.mblnEdit = True
        End If

        ' MoveFrm places the form before it is shown again.
        Call MoveFrm(frm)
        frm.Show()

        ' Every path that does not reach this line leaves FOpen30 at its default of False.
        FOpen30 = bRtn

        Exit Function

ErrorHandler:

        ' On a read or parse error, the open file number and the form are handed to
        ' CloseFailedOpen, and the function returns False.
        CloseFailedOpen(r1, frm)

    End Function
End Module
