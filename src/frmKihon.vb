' Edits the reporter's basic settings: company code and name, contact details, the user and
' mail-server settings, and the work folder, all kept in an INI file. On load it fills the company
' combo from mKigyo, copies the saved globals into the text boxes, and fills the user and mail
' fields through FncSetText, either from the INI file or with defaults when the file is absent or
' cannot be read. The company code box and the combo keep each other in step, and mB stops each
' change handler from undoing the other's change. On OK, cmdOK_Click checks the company fields and
' saves them to the FENRERA section and to frmStart, then runs FncFrmChk and FncEntryIni, and
' closes the form only when both succeed.
Partial Friend Class frmKihon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True while one company handler is changing the other control; txtKigyo_TextChanged returns
    ''' at once while it is set, and cboKigyo_SelectedIndexChanged then skips blanking the code box.
    ''' </summary>
    Private mB As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナーで必要です。
        InitializeComponent()
        ' Attaches the form as an MDI child of the default frmMain instance and shows that
        ' instance, so opening this form also brings up the main window.
        Me.MdiParent = frmMain
        My.Forms.frmMain.Show()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The checks run in a fixed order and stop at the first failure: a True result from
    ''' CheckDataPath for the work folder blocks saving, then the five company fields must be
    ''' non-blank, then the name must fit 32 bytes, and only after the master lookup succeeds are
    ''' any values stored.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ''作業ﾌｫﾙﾀﾞのチェック
        If CheckDataPath(txtSTemp.Text) = True Then

            '  作業ﾌｫﾙﾀﾞに書き込み処理ができないために変更要求メッセージ
            MsgBox("基本設定で指定された作業フォルダは書き込みができないので変更してください。", MsgBoxStyle.Exclamation)
            Exit Sub 'エラー

        End If

        ''企業コードのチェック
        If LenB(Trim(txtKigyo.Text)) = 0 Then
            ' Trim runs before LenB, so a field holding only spaces counts as empty.
            MsgBox("企業コードは必須項目です", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ''企業名のチェック
        If LenB(Trim(cboKigyo.Text)) = 0 Then
            MsgBox("企業名は必須項目です", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ''申請義務者氏名のチェック
        If LenB(Trim(txtSimei.Text)) = 0 Then
            MsgBox("申請義務者氏名は必須項目です", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ''作成者所属部署のチェック
        If LenB(Trim(txtBusho.Text)) = 0 Then
            MsgBox("作成者所属部署は必須項目です", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ''電話番号のチェック
        If LenB(Trim(txtTel.Text)) = 0 Then
            MsgBox("電話番号は必須項目です", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ''  修 2014 //申請義務者氏名の長さ制限
        If LenB(txtSimei.Text) > 32 Then
            ' LenB counts Shift_JIS bytes, so the limit is on bytes, not characters: 16 full-width
            ' characters at 2 bytes each make 32 and pass, while 17 make 34 and fail. Unlike the
            ' blank checks, this text is not trimmed, so surrounding spaces count.
            MsgBox("氏名が32バイトを超えています", MsgBoxStyle.Critical)
            Exit Sub  ' //エラー
        End If
        '  追加ここまで　2014

        '初期化ファイル書き込み（引数：なし）
        Dim pObjIniFile As clsIniFile
        Dim bRC As Boolean

        '企業コードが入力されていない場合
        If Module2.LenTrim(txtKigyo.Text) <= 0 Then
            MsgBox("企業名を入力してください", MsgBoxStyle.Critical)
            Exit Sub
        End If
        '企業名を取得する
        If Module2.LenTrim(Module2.GetName(txtKigyo.Text, Module2.Kbn.e_kigyo, False)) <= 0 Then
            ' GetName looks the code up in the company master; a blank result means the code is
            ' unknown, and the handler stops before any global or INI value is changed.
            MsgBox("企業名がマスタに登録されていません", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' The company fields are saved to the FENRERA section and shown on frmStart before the user
        ' and mail settings are checked. They stay saved even if FncFrmChk or FncEntryIni fails
        ' below.
        Module2.gKigyoCD = txtKigyo.Text
        Module2.gKigyoName = cboKigyo.Text
        Module2.gTantoName = txtSimei.Text
        Module2.gBusho = txtBusho.Text
        Module2.gTEL = txtTel.Text


        ' Key is set before each Value, so each value goes under the key named just above it, all
        ' in the FENRERA section of the file from GetIniPath.
        pObjIniFile = New clsIniFile()
        With pObjIniFile
            .Path = GetIniPath()
            .Section = "FENRERA"
            .Key = "KigyoCD"
            .Value = Module2.gKigyoCD
            .Key = "KigyoName"
            .Value = Module2.gKigyoName
            .Key = "TantoName"
            .Value = Module2.gTantoName
            .Key = "Busho"
            .Value = Module2.gBusho
            .Key = "TEL"
            .Value = Module2.gTEL
        End With
        frmStart.lblKigyoCode.Text = Module2.gKigyoCD
        frmStart.lblKigyoName.Text = Module2.gKigyoName
        frmStart.lblName.Text = Module2.gTantoName
        frmStart.lblBusyo.Text = Module2.gBusho
        frmStart.lblTel.Text = Module2.gTEL
        pObjIniFile = Nothing

        SetInit()

        '入力データチェック
        bRC = FncFrmChk()

        ' FncFrmChk shows its own messages and moves focus to the failing field, so a False result
        ' only needs the handler to stop and leave the form open for correction.
        If bRC = False Then
            Exit Sub ''エラー
        End If

        '初期ファイルの書き込み
        bRC = FncEntryIni()
        ' FncEntryIni also shows its own error, so the form closes only after the check and every
        ' INI write have succeeded.
        If bRC = False Then
            Exit Sub ''エラー
        End If

        Me.Close()
    End Sub

    Private Sub frmKihon_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        'フォームが最大化されない要にする
        MaximizeBox = False
        'フォームが最小化されない要にする
        MinimizeBox = False

        '企業コンボボックスにデータ設定
        For i = 0 To cntKIGYO - 1
            ' Items are added in mKigyo order, so a combo index equals the mKigyo index;
            ' cboKigyo_SelectedIndexChanged relies on this to map a selection back to its code.
            With mKigyo(i)
                cboKigyo.Items.Add(.KigyoName)
            End With
        Next i
        ' Setting the code box raises txtKigyo_TextChanged, which selects the matching combo
        ' entry: a saved code found in sKIGYO selects its name, while an unknown code leaves the
        ' combo blank.
        txtKigyo.Text = gKigyoCD
        txtSimei.Text = gTantoName
        txtBusho.Text = gBusho
        txtTel.Text = gTEL


        '2014/10/30 INIファイルのパスを格納
        basSendOVR_01.m_strIniPath = GetIniPath()

        'マスタフォルダが見つからない場合は報告者基本情報欄を使用不可にする
        If Not IsDir(gMasterPath, FileAttribute.Directory) Then
            ' When the master folder is missing, the direct child group box named Frame2 is greyed
            ' out and disabled, which disables every control inside it. Controls lists only the
            ' form's direct children, so the name must match a group box placed straight on the
            ' form.
            Dim pCtl As Control
            For Each pCtl In Controls
                If TypeOf pCtl Is GroupBox Then
                    If pCtl.Name = "Frame2" Then
                        pCtl.BackColor = System.Drawing.ColorTranslator.FromWin32(&H8000000F)
                        pCtl.ForeColor = System.Drawing.ColorTranslator.FromWin32(&H80000010)
                        pCtl.Enabled = False
                    End If

                End If
            Next
        End If
        ' A missing INI file, for which Dir returns an empty name, loads the defaults. An existing
        ' file is read instead, and if reading fails, for example when a password cannot be
        ' decrypted, the defaults are loaded without a message.
        If Dir(basSendOVR_01.m_strIniPath) = "" Then    '初期化ファイル存在チェック
            Dim bRC As Boolean
            bRC = FncSetText(0)
            If bRC = False Then
                MsgBox("初期画面を設定中にｴﾗｰが発生しました。", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            End If
        Else
            Dim bRC As Boolean
            bRC = FncSetText(1)
            If bRC = False Then
                bRC = FncSetText(0)
            End If
        End If


    End Sub

    Private Sub txtKigyo_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtKigyo.TextChanged
        Dim sBuf As String
        If mB Then
            Exit Sub
        End If

        ' Exist returns a positive count for a known code, and the indexer then gives its combo
        ' index. Selecting that index raises cboKigyo_SelectedIndexChanged, which writes mKigyo's
        ' code for that index back under mB, so this handler is not run again.
        If sKIGYO.Exist(txtKigyo.Text) > 0 Then
            cboKigyo.SelectedIndex = sKIGYO(txtKigyo.Text)

            sBuf = vbNullString
            Status(sBuf)
        Else
            ' mB is raised while the combo is cleared, so the combo's handler does not blank the
            ' code box the user is typing in.
            mB = True
            cboKigyo.SelectedIndex = -1
            mB = False
            ' The not-found message waits for three characters: typing 12 shows nothing, while an
            ' unknown 123 shows it, so partial codes stay silent.
            If Len(txtKigyo.Text) = 3 Then
                sBuf = "該当する企業コードはありません"
                Status(sBuf)
            End If
        End If
    End Sub

    Private Sub cboKigyo_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboKigyo.SelectedIndexChanged
        ' The code is set under mB so txtKigyo_TextChanged does not look it up again. An index of
        ' -1 blanks the code box only when the change did not come from txtKigyo_TextChanged.
        If cboKigyo.SelectedIndex > -1 Then
            mB = True
            txtKigyo.Text = mKigyo(cboKigyo.SelectedIndex).KigyoCode
            mB = False
        ElseIf Not mB Then
            txtKigyo.Text = CStr(Nothing)
        End If
    End Sub
    'バイト数を取得する
    Private Function LenB(ByVal str As String) As Integer

        ' Counts bytes in code page 932 (Shift_JIS), where ASCII characters count 1 and full-width
        ' characters 2, so "A漢" gives 3. Every length limit on this form uses this count.
        Return System.Text.Encoding.GetEncoding(932).GetByteCount(str)

    End Function
    Private Function FncEntryIni() As Boolean
        ' A failed write copies the INI object's message into sBuf and jumps to Err_source. A
        ' runtime error reaches the same label with sBuf still empty, so Err.Description is shown
        ' instead. Keys written before the failure stay in the file.
        On Error GoTo Err_source
        Dim pObjIniFile As clsIniFile
        Dim bRC As Boolean
        Dim sBuf As String
        Dim pObjCrypt As clsCryptFile
        Dim iSmtp As Short
        FncEntryIni = False

        'インスタンス作成
        pObjIniFile = New clsIniFile

        With pObjIniFile

            ' Writes go to m_strIniPath, which Load sets from GetIniPath.
            .PathIniFile = m_strIniPath
            'User情報初期化ファイル書き込み
            .Section = "USER"
            .Key = "HOUKOKU"
            bRC = .WriteValue(txtUHoukoku.Text)
            If bRC = False Then
                sBuf = .GetErrMessage
                GoTo Err_source
            End If
            .Key = "USERID"
            bRC = .WriteValue(txtUUserId.Text)
            If bRC = False Then
                sBuf = .GetErrMessage
                GoTo Err_source
            End If
            ' The user password is always encrypted, even when blank, and line breaks are removed
            ' from the cipher text before writing so it stays on one INI line.
            pObjCrypt = New clsCryptFile
            pObjCrypt.InFile = txtUPassWord.Text
            pObjCrypt.Password = "CRYPT_PASSWORD_PLACEHOLDER"
            bRC = pObjCrypt.Encrypt(1)
            If bRC = False Then
                sBuf = pObjCrypt.GetErrMsg
                pObjCrypt = Nothing
                GoTo Err_source
            End If
            .Key = "PASSWORD"
            bRC = .WriteValue(Replace(pObjCrypt.OutFile, vbCrLf, ""))
            If bRC = False Then
                sBuf = .GetErrMessage
                GoTo Err_source
            End If
            pObjCrypt = Nothing

            .Key = "MAILADRESS"
            bRC = .WriteValue(txtUMailAdress.Text)
            If bRC = False Then
                sBuf = .GetErrMessage
                GoTo Err_source
            End If
            .Key = "TEMP"
            bRC = .WriteValue(txtSTemp.Text)

            If bRC = False Then
                sBuf = .GetErrMessage
                GoTo Err_source
            End If

            'SMTP情報初期化ファイル書き込み
            .Section = "MAIL"
            ' Switching Section to MAIL lets USERID, PASSWORD and MAILADRESS reuse the key names
            ' of the USER section without clashing.
            .Key = "SMTP"
            bRC = .WriteValue(txtMSmtp.Text)
            If bRC = False Then
                sBuf = .GetErrMessage
                GoTo Err_source
            End If
            .Key = "PORT"
            bRC = .WriteValue(txtMPort.Text)
            If bRC = False Then
                sBuf = .GetErrMessage
                GoTo Err_source
            End If
            ' CERTIFY stores the option as a number: optNon 0, optPBS 1, optSAL 2, optSAC 3, optAP
            ' 4, and 0 when none is checked. FncSetText maps the same numbers back.
            .Key = "CERTIFY"
            If optNon.Checked = True Then
                iSmtp = 0
            Else
                If optPBS.Checked = True Then
                    iSmtp = 1
                Else
                    If optSAL.Checked = True Then
                        iSmtp = 2
                    Else
                        If optSAC.Checked = True Then
                            iSmtp = 3
                        Else
                            If optAP.Checked = True Then
                                iSmtp = 4
                            Else
                                iSmtp = 0
                            End If
                        End If
                    End If
                End If
            End If


            bRC = .WriteValue(CStr(iSmtp))
            If bRC = False Then
                sBuf = .GetErrMessage
                GoTo Err_source
            End If
            .Key = "USERID"
            bRC = .WriteValue(txtMUserId.Text)
            If bRC = False Then
                sBuf = .GetErrMessage
                GoTo Err_source
            End If
            ' An empty mail password is written as it is, so FncSetText later finds an empty value
            ' and skips decryption. Any other value is encrypted the same way as the user
            ' password.
            If txtMPassWord.Text = "" Then
                .Key = "PASSWORD"
                bRC = .WriteValue(txtMPassWord.Text)
                If bRC = False Then
                    sBuf = .GetErrMessage
                    GoTo Err_source
                End If
            Else
                '暗号文にする
                pObjCrypt = New clsCryptFile
                pObjCrypt.InFile = txtMPassWord.Text
                pObjCrypt.Password = "CRYPT_PASSWORD_PLACEHOLDER"
                bRC = pObjCrypt.Encrypt(1)
                If bRC = False Then
                    sBuf = pObjCrypt.GetErrMsg
                    pObjCrypt = Nothing
                    GoTo Err_source
                End If
                .Key = "PASSWORD"
                bRC = .WriteValue(Replace(pObjCrypt.OutFile, vbCrLf, ""))
                If bRC = False Then
                    sBuf = .GetErrMessage
                    GoTo Err_source
                End If
                pObjCrypt = Nothing
            End If

            .Key = "SUBJECT"
            bRC = .WriteValue(txtMSubject.Text)
            If bRC = False Then
                sBuf = .GetErrMessage
                GoTo Err_source
            End If
            .Key = "MAILADRESS"
            bRC = .WriteValue(txtMMailAdress.Text)
            If bRC = False Then
                sBuf = .GetErrMessage
                GoTo Err_source
            End If


        End With
        ' Reaching here means every key in both sections was written.
        FncEntryIni = True
        Exit Function

Err_source:
        If sBuf = vbNullString Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
        Else
            MsgBox(sBuf, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
        End If
        pObjIniFile = Nothing
    End Function

    ''' <summary>
    ''' Works in two passes. The first reports every missing required field with its own message and
    ''' leaves focus on the last one missing. The second stops at the first field that is too long,
    ''' the first invalid address, or a missing work folder.
    ''' </summary>
    Private Function FncFrmChk() As Boolean
        '入力されたデータをチェックする
        Dim bRC As Boolean
        Dim sMsg1 As String
        Dim bChk As Boolean = True
        On Error GoTo Err_Source
        FncFrmChk = False

        If txtUHoukoku.Text = "" Then
            txtUHoukoku.Focus()
            bChk = False
            MsgBox("報告IDは必須項目です", MsgBoxStyle.Critical)    '入力されていなければ
        End If
        If txtUUserId.Text = "" Then
            txtUUserId.Focus()
            bChk = False
            MsgBox("ユーザーIDは必須項目です", MsgBoxStyle.Critical)    '入力されていなければ
        End If
        If txtUMailAdress.Text = "" Then
            txtUMailAdress.Focus()
            bChk = False
            MsgBox("返信メールアドレスは必須項目です", MsgBoxStyle.Critical)    '入力されていなければ
        End If
        If txtSTemp.Text = "" Then
            txtSTemp.Focus()
            bChk = False
            MsgBox("作業フォルダは必須項目です", MsgBoxStyle.Critical)    '入力されていなければ
        End If
        ' Mail fields are required only when an SMTP server is given, and the authentication user
        ' and password only when an option other than optNon is chosen.
        If txtMSmtp.Text <> "" Then
            If optNon.Checked = True Then
            Else
                If txtMUserId.Text = "" Then
                    txtMUserId.Focus()
                    bChk = False
                    MsgBox("ユーザーIDは必須項目です", MsgBoxStyle.Critical)    '入力されていなければ
                End If
                If txtMPassWord.Text = "" Then
                    txtMPassWord.Focus()
                    bChk = False
                    MsgBox("パスワードは必須項目です", MsgBoxStyle.Critical)    '入力されていなければ
                End If
            End If
            If txtMSubject.Text = "" Then
                txtMSubject.Focus()
                bChk = False
                MsgBox("表題は必須項目です", MsgBoxStyle.Critical)    '入力されていなければ
            End If
            If txtMMailAdress.Text = "" Then
                txtMMailAdress.Focus()
                bChk = False
                MsgBox("送信メールアドレスは必須項目です", MsgBoxStyle.Critical)    '入力されていなければ
            End If

        End If
        If bChk = False Then Exit Function
        '以下チェック
        If LenB(txtUHoukoku.Text) > 255 Then
            MsgBox("ユーザー設定の報告IDが入力文字数をオーバーしています", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            txtUHoukoku.Focus()
            Exit Function
        End If
        If LenB(txtUUserId.Text) > 255 Then
            MsgBox("ユーザー設定のユーザーIDが入力文字数をオーバーしています", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            txtUUserId.Focus()
            Exit Function
        End If
        ' Passwords are limited to 175 bytes and the other fields to 255, all counted by LenB. A
        ' subject of 127 full-width characters is 254 bytes and passes, while 128 make 256 and
        ' fail.
        If LenB(txtUPassWord.Text) > 175 Then
            MsgBox("ユーザー設定のパスワードが入力文字数をオーバーしています", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            txtUPassWord.Focus()
            Exit Function
        End If
        If LenB(txtUMailAdress.Text) > 255 Then
            MsgBox("ユーザー設定の返信メールアドレスが入力文字数をオーバーしています", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            txtUMailAdress.Focus()
            Exit Function
        End If


        If LenB(txtMSmtp.Text) > 255 Then
            MsgBox("メール設定のSMTPが入力文字数をオーバーしています", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            txtMSmtp.Focus()
            Exit Function
        End If

        If LenB(txtMPort.Text) > 255 Then
            MsgBox("メール設定のポートが入力文字数をオーバーしています", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            txtMPort.Focus()
            Exit Function
        End If
        If LenB(txtMUserId.Text) > 255 Then
            MsgBox("メール設定のユーザーIDが入力文字数をオーバーしています", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            txtMUserId.Focus()
            Exit Function
        End If
        If LenB(txtMPassWord.Text) > 175 Then
            MsgBox("メール設定のパスワードが入力文字数をオーバーしています", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            txtMPassWord.Focus()
            Exit Function
        End If
        If LenB(txtMSubject.Text) > 255 Then
            MsgBox("メール設定の表題が入力文字数をオーバーしています", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            txtMSubject.Focus()
            Exit Function
        End If
        If LenB(txtMMailAdress.Text) > 255 Then
            MsgBox("メール設定の送信メールアドレスが入力文字数をオーバーしています", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            txtMMailAdress.Focus()
            Exit Function
        End If
        If LenB(txtSTemp.Text) > 255 Then
            MsgBox("ユーザー設定の作業ﾌｫﾙﾀﾞの出力先が入力文字数をオーバーしています", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            txtSTemp.Focus()
            Exit Function
        End If
        If txtUMailAdress.Text <> "" Then
            ' FncCheckMailAdress returns False with its reason in sMsg1, which is added to the
            ' message on a new line.
            bRC = FncCheckMailAdress(txtUMailAdress.Text, sMsg1)
            If bRC = False Then
                MsgBox("ユーザー設定の返信メールアドレスの指定に間違いがあります。" & vbCrLf & sMsg1, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
                txtUMailAdress.Focus()
                Exit Function
            End If
        End If
        If txtMMailAdress.Text <> "" Then
            bRC = FncCheckMailAdress(txtMMailAdress.Text, sMsg1)
            If bRC = False Then
                MsgBox("メール設定の送信メールアドレスの指定に間違いがあります。" & vbCrLf & sMsg1, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
                txtMMailAdress.Focus()
                Exit Function
            End If
        End If
        ' The work folder must exist as a directory; Dir returns an empty name when it does not.
        If Dir(txtSTemp.Text, FileAttribute.Directory) = "" Then
            MsgBox("ユーザー設定の作業ﾌｫﾙﾀﾞが存在しません。", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            txtSTemp.Focus()
            Exit Function
        End If
        FncFrmChk = True
        Exit Function

Err_Source:
        ' A runtime error shows its description and returns False, since the result was set False
        ' at the start.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")

    End Function

    ''' <summary>
    ''' Clears every user and mail field, then fills them by mode: 0 puts in defaults, 1 reads the
    ''' INI file, and any other value leaves them blank and still returns True. Clearing the port
    ''' box raises txtMPort_TextChanged, which puts 25 back at once.
    ''' </summary>
    Private Function FncSetText(ByVal iMode As Short) As Boolean
        '初期画面を設定する
        Dim pObjIniFile As Object
        Dim iSmtp As Short
        On Error GoTo Err_Source

        FncSetText = False
        txtUHoukoku.Text = ""
        txtUUserId.Text = ""
        txtUPassWord.Text = ""
        txtUMailAdress.Text = ""

        txtMSmtp.Text = ""
        txtMPort.Text = ""
        txtMUserId.Text = ""
        txtMPassWord.Text = ""
        txtMSubject.Text = ""
        txtMMailAdress.Text = ""
        txtSTemp.Text = ""

        If iMode = 0 Then
            txtUHoukoku.Text = "石油動態報告"
            txtUUserId.Text = ""
            txtUPassWord.Text = ""
            txtUMailAdress.Text = ""
            txtMSmtp.Text = ""
            txtMPort.Text = "25"
            txtMUserId.Text = ""
            txtMPassWord.Text = ""
            txtMSubject.Text = "【石油動態報告】"
            txtMMailAdress.Text = "report@ministry.example"
            ' If this changes the option, its handler runs SubUPText, which disables the mail user
            ' and password boxes.
            optNon.Checked = True
            Dim strDir As String = FncGetSpecialFolderPath(5)
            txtSTemp.Text = strDir

        ElseIf iMode = 1 Then
            Dim pWs As String

            ' pObjIniFile is declared As Object, so GetValue is resolved at run time, and each
            ' call names the path, section and key itself.
            pObjIniFile = New clsIniFile

            txtUHoukoku.Text = pObjIniFile.GetValue(m_strIniPath, "USER", "HOUKOKU")
            pObjIniFile.Key = "USERID"
            txtUUserId.Text = pObjIniFile.GetValue(m_strIniPath, "USER", "USERID")
            pWs = pObjIniFile.GetValue(m_strIniPath, "USER", "PASSWORD")
            If pWs = "" Then
            Else
                Dim pObjCrypt As Object
                pObjCrypt = New clsCryptFile
                pObjCrypt.InFile = pWs
                pObjCrypt.Password = "CRYPT_PASSWORD_PLACEHOLDER"
                Dim bRC As Boolean
                ' A failed decryption returns False at once and leaves the fields read so far in
                ' place; Load then calls mode 0, which clears and refills them.
                bRC = pObjCrypt.Decrypt(1)
                If bRC = False Then
                    Exit Function
                Else
                    txtUPassWord.Text = pObjCrypt.OutFile
                End If
                pWs = ""
                pObjCrypt = Nothing
            End If
            txtUMailAdress.Text = pObjIniFile.GetValue(m_strIniPath, "USER", "MAILADRESS")
            txtMSmtp.Text = pObjIniFile.GetValue(m_strIniPath, "MAIL", "SMTP")
            txtMPort.Text = pObjIniFile.GetValue(m_strIniPath, "MAIL", "PORT")
            txtMUserId.Text = pObjIniFile.GetValue(m_strIniPath, "MAIL", "USERID")
            pWs = pObjIniFile.GetValue(m_strIniPath, "MAIL", "PASSWORD")
            If pWs = "" Then
            Else
                Dim pObjCrypt As Object
                pObjCrypt = New clsCryptFile
                pObjCrypt.InFile = pWs
                pObjCrypt.Password = "CRYPT_PASSWORD_PLACEHOLDER"
                Dim bRC As Boolean
                bRC = pObjCrypt.Decrypt(1)
                If bRC = False Then
                    Exit Function
                Else
                    txtMPassWord.Text = pObjCrypt.OutFile
                End If
                pWs = ""
                pObjCrypt = Nothing

            End If
            ' CERTIFY is read with 0 as its fallback. A value that does not parse, or one outside
            ' 0 to 4, selects optNon.
            pWs = pObjIniFile.GetValue(m_strIniPath, "MAIL", "CERTIFY", 0)

            If Integer.TryParse(pWs, iSmtp) Then
                If iSmtp = 0 Then
                    optNon.Checked = True
                Else
                    If iSmtp = 1 Then
                        optPBS.Checked = True
                    Else
                        If iSmtp = 2 Then
                            optSAL.Checked = True
                        Else
                            If iSmtp = 3 Then
                                optSAC.Checked = True
                            Else
                                If iSmtp = 4 Then
                                    optAP.Checked = True
                                Else
                                    optNon.Checked = True
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                optNon.Checked = True
            End If

            txtMSubject.Text = pObjIniFile.GetValue(m_strIniPath, "MAIL", "SUBJECT")
            txtMMailAdress.Text = pObjIniFile.GetValue(m_strIniPath, "MAIL", "MAILADRESS")
            txtSTemp.Text = pObjIniFile.GetValue(m_strIniPath, "USER", "TEMP")


        Else
            '初期化なし

        End If

        FncSetText = True
        Exit Function
Err_Source:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
    End Function

    ''' <summary>
    ''' Passes the form's window handle to FncFolderDlg and removes null characters from the result.
    ''' A result of "2" leaves the work folder unchanged, and any other result replaces it.
    ''' </summary>
    Private Sub cmdDialog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim sBuf As String
        Dim iBuf As Integer
        iBuf = Handle.ToInt32
        sBuf = FncFolderDlg(iBuf)
        sBuf = Replace(sBuf, vbNullChar, "")
        If sBuf = "2" Then
        Else
            txtSTemp.Text = sBuf

        End If

    End Sub

    ''' <summary>
    ''' Runs the same check and INI write as the end of cmdOK_Click, but without the company checks
    ''' or the FENRERA save.
    ''' </summary>
    Private Sub cmdEstablish_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim bRC As Boolean
        '入力データチェック
        bRC = FncFrmChk()

        If bRC = False Then
            Exit Sub ''エラー
        End If

        '初期ファイルの書き込み
        bRC = FncEntryIni()
        If bRC = False Then
            Exit Sub ''エラー
        End If
        Me.Close()
    End Sub

    Private Sub optAP_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optAP.CheckedChanged
        ' Only the option that becomes checked calls SubUPText, so the option unchecked by the
        ' same click does not run it again. Checked is read late-bound from the Object sender.
        If eventSender.Checked Then
            SubUPText()
        End If
    End Sub

    Private Sub optNon_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optNon.CheckedChanged
        If eventSender.Checked Then
            Call SubUPText()
        End If
    End Sub

    Private Sub optPBS_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optPBS.CheckedChanged
        If eventSender.Checked Then
            Call SubUPText()
        End If
    End Sub

    Private Sub optSAC_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSAC.CheckedChanged
        If eventSender.Checked Then
            Call SubUPText()
        End If
    End Sub

    Private Sub optSAL_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSAL.CheckedChanged
        If eventSender.Checked Then
            Call SubUPText()
        End If
    End Sub

    Private Sub txtMPort_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMPort.TextChanged
        ' Any non-numeric text, including an empty box or pasted letters, is replaced by 25. That
        ' assignment raises this handler again, which then finds a number and stops.
        If Not IsNumeric(txtMPort.Text) Then
            txtMPort.Text = 25
        End If
    End Sub

    Private Sub txtMPort_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMPort.KeyPress
        ' Only the digits 0 to 9 (codes 48 to 57) and Backspace pass. Any other key becomes
        ' character 0 and is marked handled, so it never reaches the box.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 48 To 57, System.Windows.Forms.Keys.Back
            Case Else
                KeyAscii = 0
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub SubUPText()

        ' The mail user and password boxes are enabled only for an authentication option other
        ' than optNon.
        If optNon.Checked Then
            txtMUserId.Enabled = False
            txtMPassWord.Enabled = False
        Else
            txtMUserId.Enabled = True
            txtMPassWord.Enabled = True
        End If

    End Sub

    Private Sub fraSmtp_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles fraSmtp.Paint

    End Sub

    Private Sub buttonFileOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonFileOpen.Click
        Call OpenFolda(txtSTemp)
    End Sub

    Private Sub OpenFolda(ByRef lbl As TextBox)
        Dim path As String
        ' Opens the folder browser owned by this form, starting at the box's current text. An
        ' empty result leaves the box unchanged.
        path = BrowseForFolders.ShowFolderDlg(Me.Handle.ToInt32, "検索するフォルダを選択してください.", lbl.Text, CType(11, BrowseForFolders.BrowseInfoFlags))
        If Len(path) > 0 Then
            lbl.Text = path
        End If
    End Sub

End Class
