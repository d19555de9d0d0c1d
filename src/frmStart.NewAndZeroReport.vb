' Creates new report files for a chosen week or day: either a header-only temporary file that a
' type-specific FOpen routine takes over, or a finished "zero report" CSV that holds only the
' header line. The button handlers map a button's trailing digit to its matching combo box,
' type-code Tag and date picker, then call MakeNewZero. MakeNew and MakeNewZero build the same
' gHead record: target folder, CSV name, a comma-separated header line and, for type "34", the
' shared g34 block. Both then pass the record to WriteHead, which writes the file through VB file
' number 1.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Class frmStart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the header for report type pSyubetsu on date Dvalue, and writes it to a temporary
    ''' file through WriteHead. It then hands the result to the type's FOpen routine and finally
    ''' deletes the temporary file. Dvalue must be at least 10 characters long, or the Substring
    ''' calls throw.
    ''' </summary>
    Private Sub MakeNew(ByRef cboX As ComboBox, ByRef pSyubetsu As String, ByRef Dvalue As String, ByRef Week As Boolean)
        '新規作成ボタン押下時に呼ばれる
        Dim wHead As gHead
        Dim oTmpFile As String
        Dim wWork As String
        Dim Lret As Boolean

        ' A True result from ChkKankyo means the settings are not usable, so nothing is built or
        ' written.
        If ChkKankyo() Then
            Exit Sub
        End If
        If (ChkKankyo()) Then Exit Sub
        '報告書ヘッダーに必要な企業名を配列に取り込む
        '企業CDは環境ファイルから取得。
        '報告書出力日時は送信時再出力するため不要
        wHead.sKigyoName = gKigyoName
        ' Reception stamp in 14-digit form, year down to second, taken from the current clock.
        wHead.sJushinDate = Now.ToString("yyyyMMddHHmmss")
        wHead.sMotoFile = ""
        ' Name is "KI" + the first 10 characters of Dvalue with "/" removed + company code + "-" +
        ' the combo box Tag + ".csv". A Dvalue starting "yyyy/MM/dd" gives "KIyyyyMMdd" followed
        ' by the code.
        wHead.sBFile = "KI" & Dvalue.Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboX.Tag & ".csv"
        wHead.sFolda = gDataPath

        ' Weekly reports start the header with "31" and daily reports with "32", independent of
        ' pSyubetsu.
        If Week Then
            wHead.sHead = "31"
        Else
            wHead.sHead = "32"
        End If
        ' Header fields are: the prefix, the report year, month and day cut from Dvalue positions
        ' 0-3, 5-6 and 8-9, company code, person, department, phone, and today's year, month and
        ' day. It ends with a comma so the type suffix added below becomes the last field.
        wHead.sHead = wHead.sHead & "," & Dvalue.Substring(0, 4) & "," & Dvalue.Substring(5, 2) & "," & Dvalue.Substring(8, 2) & "," _
                        & gKigyoCD & "," & gTantoName & "," & gBusho & "," & gTEL & "," _
                        & VB6.Format(Now, "YYYY") & "," & VB6.Format(Now, "MM") & "," & VB6.Format(Now, "dd") & ","

        ' Type "34" also needs four detail lines, 341 to 344, each holding the report date and a
        ' full-width space field. They are kept in g34 for WriteHead to print after the header.
        If pSyubetsu = "34" Then
            g34 = "341," & Dvalue.Substring(0, 4) & "," & Dvalue.Substring(5, 2) & "," & Dvalue.Substring(8, 2) & "," & "　" & "," & vbCrLf
            g34 = g34 & "342," & Dvalue.Substring(0, 4) & "," & Dvalue.Substring(5, 2) & "," & Dvalue.Substring(8, 2) & "," & "　" & "," & vbCrLf
            g34 = g34 & "343," & Dvalue.Substring(0, 4) & "," & Dvalue.Substring(5, 2) & "," & Dvalue.Substring(8, 2) & "," & "　" & "," & vbCrLf
            g34 = g34 & "344," & Dvalue.Substring(0, 4) & "," & Dvalue.Substring(5, 2) & "," & Dvalue.Substring(8, 2) & "," & "　" & "," & vbCrLf
        End If
        wWork = wHead.sFolda & "\" & wHead.sBFile
        ' If IsDir reports the target CSV path, the user is told the report already exists and
        ' nothing is written.
        If IsDir(wWork, FileAttribute.Directory) = True Then
            MsgBox("既に" & wHead.sFolda & "\" & wHead.sBFile & "は作成済みです。", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Each type code sets sSyubetsu and appends its suffix to the header. For example "311"
        ' adds "31A", and "301" and "302" both go to FOpen30 with "30A" and "30B". An unlisted
        ' code writes nothing.
        Select Case pSyubetsu
            Case "311"
                wHead.sSyubetsu = "311"
                wHead.sHead = wHead.sHead & "31A"
                ' WriteHead runs while the arguments are evaluated, so the temporary header file
                ' exists before FOpen31 starts. FOpen31 receives whether that write succeeded.
                Lret = FOpen31(wHead, Dvalue, WriteHead(wHead, False), False)
            Case "312"
                wHead.sSyubetsu = "312"
                wHead.sHead = wHead.sHead & "31B"
                Lret = FOpen31(wHead, Dvalue, WriteHead(wHead, False), False)
            Case "32"
                wHead.sSyubetsu = "32"
                wHead.sHead = wHead.sHead & "32A"
                Lret = FOpen32(wHead, Dvalue, WriteHead(wHead, False), False)
            Case "33"
                wHead.sSyubetsu = "33"
                wHead.sHead = wHead.sHead & "33A"
                Lret = FOpen33(wHead, Dvalue, WriteHead(wHead, False), False)
            Case "34"
                wHead.sSyubetsu = "34"
                wHead.sHead = wHead.sHead & "34A"
                Lret = FOpen34(wHead, Dvalue, WriteHead(wHead, False), False, False)
            Case "37"
                wHead.sSyubetsu = "37"
                wHead.sHead = wHead.sHead & "37A"
                Lret = FOpen37(wHead, Dvalue, WriteHead(wHead, False), False)
            Case "35"
                wHead.sSyubetsu = "35"
                wHead.sHead = wHead.sHead & "35A"
                Lret = FOpen35(wHead, Dvalue, WriteHead(wHead, False), False)
            Case "36"
                wHead.sSyubetsu = "36"
                wHead.sHead = wHead.sHead & "36A"
                Lret = FOpen36(wHead, Dvalue, WriteHead(wHead, False), False)
            Case "301"
                wHead.sSyubetsu = "301"
                wHead.sHead = wHead.sHead & "30A"
                Lret = FOpen30(wHead, Dvalue, WriteHead(wHead, False), False)
            Case "302"
                wHead.sSyubetsu = "302"
                wHead.sHead = wHead.sHead & "30B"
                Lret = FOpen30(wHead, Dvalue, WriteHead(wHead, False), False)

        End Select
        ' Removes the temporary file named after the full type code, such as tmp311.txt. If that
        ' file is absent, it tries the two-character form instead, such as tmp31.txt.
        oTmpFile = GetTempPath() & "\tmp" & wHead.sSyubetsu & ".txt"
        If IsFile(oTmpFile) Then
            System.IO.File.Delete(GetTempPath() & "\tmp" & wHead.sSyubetsu & ".txt")
        Else
            oTmpFile = GetTempPath() & "\tmp" & Microsoft.VisualBasic.Left(wHead.sSyubetsu, 2) & ".txt"
            If IsFile(oTmpFile) Then
                System.IO.File.Delete(GetTempPath() & "\tmp" & Microsoft.VisualBasic.Left(wHead.sSyubetsu, 2) & ".txt")
            End If

        End If

    End Sub
    ''' <summary>
    ''' Closes frmMain rather than this form.
    ''' </summary>
    Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
        frmMain.Close()
    End Sub


    ''' <summary>
    ''' Zero-report buttons for the weekly rows. Each button's last name character selects its row's
    ''' combo box and type Tag, and always uses the DTWeek date with Week set to True.
    ''' </summary>
    Private Sub cmdZero_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZero0.Click, cmdZero1.Click, cmdZero2.Click, cmdZero3.Click, cmdZero4.Click, cmdZero5.Click, cmdZero6.Click, cmdZero7.Click, cmdZero8.Click
        Dim Btn As Button = CType(eventSender, Button)
        ' Only the final character is read, so this scheme works only for buttons numbered 0 to 9.
        Dim Index As String = Btn.Name.Substring(Btn.Name.Length - 1)
        Select Case Index
            Case "0"
                MakeNewZero(cboR0, cmdNew0.Tag, DTWeek.Value, True)
            Case "1"
                MakeNewZero(cboR1, cmdNew1.Tag, DTWeek.Value, True)
            Case "2"
                MakeNewZero(cboR2, cmdNew2.Tag, DTWeek.Value, True)
            Case "3"
                MakeNewZero(cboR3, cmdNew3.Tag, DTWeek.Value, True)
            Case "4"
                MakeNewZero(cboR4, cmdNew4.Tag, DTWeek.Value, True)
            Case "5"
                MakeNewZero(cboR5, cmdNew5.Tag, DTWeek.Value, True)
            Case "6"
                MakeNewZero(cboR6, cmdNew6.Tag, DTWeek.Value, True)
            Case "7"
                MakeNewZero(cboR7, cmdNew7.Tag, DTWeek.Value, True)
            Case "8"
                MakeNewZero(cboR8, cmdNew8.Tag, DTWeek.Value, True)

        End Select

    End Sub
    ''' <summary>
    ''' Writes a zero report: the final CSV in the data folder containing only the header line, with
    ''' no FOpen step and no temporary file. Afterwards it reruns the form's Activated handler.
    ''' </summary>
    Private Sub MakeNewZero(ByRef cboX As ComboBox, ByRef pSyubetsu As String, ByRef Dvalue As String, ByRef Week As Boolean)
        '新規作成ボタン押下時に呼ばれる
        Dim wHead As gHead
        Dim wWork As String

        ' A True result from CheckDataPath means the data folder cannot be written, so the user is
        ' sent to the settings.
        If CheckDataPath(gDataPath) Then
            SetMsgBox("データフォルダは書き込みができません。環境設定で変更してください。", MsgBoxStyle.Critical, "")
            Exit Sub
        End If
        If (ChkKankyo()) Then Exit Sub

        ' Clears every field of the record so that no value is left over from an earlier call.
        wHead = Nothing
        wHead.sKigyoName = gKigyoName
        wHead.sJushinDate = Now.ToString("yyyyMMddHHmmss")
        wHead.sMotoFile = ""
        wHead.sBFile = "KI" & Dvalue.Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboX.Tag & ".csv"
        wHead.sFolda = gDataPath

        If Week Then
            wHead.sHead = "31"
        Else
            wHead.sHead = "32"
        End If
        wHead.sHead = wHead.sHead & "," & Dvalue.Substring(0, 4) & "," & Dvalue.Substring(5, 2) & "," & Dvalue.Substring(8, 2) & "," _
                        & gKigyoCD & "," & gTantoName & "," & gBusho & "," & gTEL & "," _
                        & VB6.Format(Now, "YYYY") & "," & VB6.Format(Now, "MM") & "," & VB6.Format(Now, "dd") & ","

        ' g34 is still rebuilt here, but WriteHead prints it only in non-zero mode, so it never
        ' reaches the zero-report file.
        If pSyubetsu = "34" Then
            g34 = "341," & Dvalue.Substring(0, 4) & "," & Dvalue.Substring(5, 2) & "," & Dvalue.Substring(8, 2) & "," & "　" & "," & vbCrLf
            g34 = g34 & "342," & Dvalue.Substring(0, 4) & "," & Dvalue.Substring(5, 2) & "," & Dvalue.Substring(8, 2) & "," & "　" & "," & vbCrLf
            g34 = g34 & "343," & Dvalue.Substring(0, 4) & "," & Dvalue.Substring(5, 2) & "," & Dvalue.Substring(8, 2) & "," & "　" & "," & vbCrLf
            g34 = g34 & "344," & Dvalue.Substring(0, 4) & "," & Dvalue.Substring(5, 2) & "," & Dvalue.Substring(8, 2) & "," & "　" & "," & vbCrLf
        End If
        'Zero 添付（空データ）
        wWork = wHead.sFolda & "\" & wHead.sBFile
        ' Same existing-report guard as MakeNew, applied before any file is created.
        If IsDir(wWork, FileAttribute.Directory) = True Then
            MsgBox("既に" & wHead.sFolda & "\" & wHead.sBFile & "は作成済みです。", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' With Zero set to True, WriteHead writes straight to the final CSV path and shows its own
        ' success or failure message.
        Select Case pSyubetsu
            Case "311"
                wHead.sSyubetsu = "311"
                wHead.sHead = wHead.sHead & "31A"
                WriteHead(wHead, True)
            Case "312"
                wHead.sSyubetsu = "312"
                wHead.sHead = wHead.sHead & "31B"
                WriteHead(wHead, True)
            Case "32"
                wHead.sSyubetsu = "32"
                wHead.sHead = wHead.sHead & "32A"
                WriteHead(wHead, True)
            Case "33"
                wHead.sSyubetsu = "33"
                wHead.sHead = wHead.sHead & "33A"
                WriteHead(wHead, True)
            Case "34"
                wHead.sSyubetsu = "34"
                wHead.sHead = wHead.sHead & "34A"
                WriteHead(wHead, True)
            Case "37"
                wHead.sSyubetsu = "37"
                wHead.sHead = wHead.sHead & "37A"
                WriteHead(wHead, True)
            Case "35"
                wHead.sSyubetsu = "35"
                wHead.sHead = wHead.sHead & "35A"
                WriteHead(wHead, True)
            Case "36"
                wHead.sSyubetsu = "36"
                wHead.sHead = wHead.sHead & "36A"
                WriteHead(wHead, True)
            Case "301"
                wHead.sSyubetsu = "301"
                wHead.sHead = wHead.sHead & "30A"
                WriteHead(wHead, True)
            Case "302"
                wHead.sSyubetsu = "302"
                wHead.sHead = wHead.sHead & "30B"
                WriteHead(wHead, True)

        End Select
        ' Runs even when nothing was written, for example when the type code matches no case or
        ' the file already existed.
        Call frmStart_Activated(Me, New System.EventArgs())

    End Sub
    ''' <summary>
    ''' Zero-report buttons for the daily rows. They use cboD, the cmdND Tags and the DtDay date,
    ''' with Week set to False, so the header prefix is "32".
    ''' </summary>
    Private Sub cmdZeroD_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZeroD0.Click, cmdZeroD1.Click, cmdZeroD2.Click, cmdZeroD3.Click, cmdZeroD4.Click
        Dim Btn As Button = CType(eventSender, Button)
        Dim Index As String = Btn.Name.Substring(Btn.Name.Length - 1)
        Select Case Index
            Case "0"
                MakeNewZero(cboD0, cmdND0.Tag, DtDay.Value, False)
            Case "1"
                MakeNewZero(cboD1, cmdND1.Tag, DtDay.Value, False)
            Case "2"
                MakeNewZero(cboD2, cmdND2.Tag, DtDay.Value, False)
            Case "3"
                MakeNewZero(cboD3, cmdND3.Tag, DtDay.Value, False)
            Case "4"
                MakeNewZero(cboD4, cmdND4.Tag, DtDay.Value, False)

        End Select

    End Sub
    Private Sub DTWeek_Validate(ByRef Cancel As Boolean)

    End Sub
    ''' <summary>
    ''' Returns True only when the file was written. It returns False if the final report file
    ''' already exists in either mode, or if any file error jumps to ErrorHandler; only a file
    ''' error in zero mode shows a message.
    ''' </summary>
    Private Function WriteHead(ByRef pHead As gHead, Optional ByRef Zero As Boolean = False) As Boolean
        Dim oFileName As String

        ' Checks the final CSV in both modes, so no temporary header is written once the real
        ' report exists.
        If IsFile(pHead.sFolda & "\" & pHead.sBFile) Then
            WriteHead = False
            Exit Function
        End If
        ' From here on, any file error jumps to ErrorHandler, and the function returns its default
        ' of False.
        On Error GoTo ErrorHandler
        ' Zero mode writes the final CSV. Otherwise the header goes to tmp plus the type code plus
        ' ".txt" in the temp folder, which is the file MakeNew later deletes.
        If Zero Then
            oFileName = pHead.sFolda & "\" & pHead.sBFile
        Else
            oFileName = GetTempPath() & "\tmp" & pHead.sSyubetsu & ".txt"
        End If
        ' Uses the fixed file number 1, so no other file may be open on number 1 when this runs.
        ' Output mode replaces any existing file content.
        FileOpen(1, oFileName, OpenMode.Output)
        PrintLine(1, pHead.sHead)
        If Not Zero Then
            If pHead.sSyubetsu = "34" Then
                PrintLine(1, g34)
            End If
        End If
        FileClose(1)
        WriteHead = True
        If Zero Then
            MsgBox(pHead.sFolda & "\" & pHead.sBFile & "をｾﾞﾛ報告として作成しました", MsgBoxStyle.Information)
        End If
        Exit Function
' Closes number 1 in case the error came after FileOpen, so that the number is free for the next
' call.
ErrorHandler:
        FileClose(1)
        If Zero Then
            MsgBox(oFileName & "の作成に失敗しました。" & vbCrLf & Err.Description, MsgBoxStyle.Critical)
        End If
    End Function
End Class
