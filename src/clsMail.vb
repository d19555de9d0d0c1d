' Builds a plain-text message with one attached file from values stored through the Set and Add
' properties and sends it with MailKit's SmtpClient. Send runs FncSendMail, which splits the
' tab-separated To, Cc and Bcc lists into recipients, attaches the file and connects to the SMTP
' host and port. Depending on the certify mode, it first proves the credentials with a POP3 login
' or authenticates over SMTP. The send and the POP3 check return False on failure and leave the
' exception text for GetErrMsg. Recv works separately, downloading every message in a POP3 mailbox
' into numbered files.
Imports System.IO
Imports MailKit
Imports MailKit.Net.Smtp
Imports MailKit.Net.Pop3
Imports MailKit.Security
Imports MimeKit


Friend Class clsMail

    '-------------------------------------------------------------------------------
    '   オブジェクト        　  ：clsMail.cls
    '
    '   クラス名           　　  ：clsMail
    '
    '   機能                  　：メールを送信する
    '-------------------------------------------------------------------------------

    Private pstrSMTP As String      'SMTPサーバー
    Private pstrPOP As String       'POPサーバー
    ''' <summary>
    ''' Port kept as text and converted with CInt when connecting, so it must hold a number.
    ''' </summary>
    Private pstrPort As String      'ポート
    ''' <summary>
    ''' To, Cc, Bcc and the attachment path are filled by the Add properties as tab-separated lists.
    ''' </summary>
    Private pstrTo As String        '宛先
    Private pstrCc As String        '写し
    Private pstrBcc As String       '隠し送付
    Private pstrFrom As String      '送信元
    Private pstrMain As String      '本文
    Private pstrSubject As String   '件名
    Private pstrFile As String      '添付ファイル
    Private pstrUserId As String    'ユーザ名
    Private pstrPassWord As String  'パスワード
    ''' <summary>
    ''' Certify mode: 1 logs in to POP3 before sending, 2 to 4 authenticate over SMTP, and any other
    ''' value sends without logging in.
    ''' </summary>
    Private pintCertify As Short    '認証
    ''' <summary>
    ''' Timeout in seconds; 0 selects 120 seconds when sending.
    ''' </summary>
    Private pLngTimeOut As Integer      'タイムアウト
    ''' <summary>
    ''' Text of the last exception caught in FncSendMail or Pop3; a later successful send does not
    ''' clear it.
    ''' </summary>
    Private pstrErrMsg As String

    '-------------------------------------------------------------------------------
    '   機能    ：入力内容を基にメールを送信する
    '   引数    ：なし
    '   戻り値  ：True: 正常 / False:異常
    '   補足    ：なし
    '-------------------------------------------------------------------------------
    Public Function FncSendMail() As Boolean

        Dim pStrPopServer As String = ""
        ' Stays empty unless the mode is 1, where it becomes "110"; CInt is applied to it only in
        ' that mode.
        Dim pIntPopPort As String = String.Empty

        ' False until the send completes; the POP3 exit and the exception handler both leave it
        ' False.
        FncSendMail = False
        ' The SMTP connection uses the host set by SetSMTP. The POP login in mode 1 uses the host
        ' set by SetPOP when one is set, otherwise the SMTP host.
        pStrPopServer = pstrSMTP
        Dim mailto As String = ""

        If pstrTo = "" Then
        Else
            mailto = mailto & pstrTo
        End If

        If mailto Is Nothing Then
            mailto = ""
        End If

        Dim MailFrom As String      '送信元
        If pintCertify = 1 Then ' -- POP before SMTP
            ' Mode 1 uses the standard POP3 port 110 for the login done before the SMTP
            ' connection.
            pIntPopPort = "110"

            MailFrom = pstrFrom
        ElseIf pintCertify = 2 Then ' -- SMTP AUTH login
            MailFrom = ""
            MailFrom = MailFrom & "<" & pstrFrom & ">"
            MailFrom = MailFrom & vbTab
            MailFrom = MailFrom & pstrUserId & ":" & pstrPassWord
            MailFrom = MailFrom & vbTab
            MailFrom = MailFrom & "LOGIN"
            MailFrom = pstrFrom
        ElseIf pintCertify = 3 Then ' -- SMTP AUTH cram-md5
            MailFrom = ""
            MailFrom = MailFrom & "<" & pstrFrom & ">"
            MailFrom = MailFrom & vbTab
            MailFrom = MailFrom & pstrUserId & ":" & pstrPassWord
            MailFrom = MailFrom & vbTab
            MailFrom = MailFrom & "CRAM-MD5"
            MailFrom = pstrFrom
        ElseIf pintCertify = 4 Then ' -- SMTP AUTH plain
            MailFrom = ""
            MailFrom = MailFrom & "<" & pstrFrom & ">"
            MailFrom = MailFrom & vbTab
            MailFrom = MailFrom & pstrUserId & ":" & pstrPassWord
            MailFrom = MailFrom & vbTab
            MailFrom = MailFrom & "PLAIN"
            MailFrom = pstrFrom
        Else ' -- CERTIFY_NO
            MailFrom = pstrFrom
        End If

        Dim MailSubject As String       '件名
        Dim MailMain As String          '本文
        ' The stored attachment path is opened with File.OpenRead while the message is built,
        ' before the Try, so the file must exist and be readable.
        Dim MailFile As String = pstrFile   '添付ファイル

        ' Body メール本文に対して一つ以上のMIME パートを設定
        ' 本文
        Dim doc As New MimeMessage()
        ' The sender and recipients get an empty display name.
        doc.From.Add(New MailboxAddress("", MailFrom))
        ' Each tab-separated entry in the To list becomes a separate recipient, so two AddTo calls
        ' give two To addresses.
        For Each addr As String In mailto.Split(ControlChars.Tab)
            doc.To.Add(New MailboxAddress("", addr))
        Next
        ' Cc and Bcc are added only when set, split the same way as To.
        If Not String.IsNullOrEmpty(pstrCc) Then
            For Each addr As String In pstrCc.Split(ControlChars.Tab)
                doc.Cc.Add(New MailboxAddress("", addr))
            Next
        End If
        If Not String.IsNullOrEmpty(pstrBcc) Then
            For Each addr As String In pstrBcc.Split(ControlChars.Tab)
                doc.Bcc.Add(New MailboxAddress("", addr))
            Next
        End If

        MailSubject = pstrSubject
        doc.Subject = MailSubject
        MailMain = pstrMain

        ' The body text goes in as a plain-text part, placed first in the multipart below.
        Dim text As New TextPart(MimeKit.Text.TextFormat.Plain) With {
            .Text = MailMain
        }

        ' Body メール本文に対して一つ以上のMIME パートを設定
        Dim attachment As MimePart = New MimePart("text", "plain") With {
            .Content = New MimeContent(File.OpenRead(MailFile), ContentEncoding.[Default]),
            .ContentDisposition = New ContentDisposition(),
            .ContentTransferEncoding = ContentEncoding.Base64,
            .FileName = Path.GetFileName(MailFile)
        }

        ' File.OpenRead keeps the attachment file open until its stream is disposed in the Finally
        ' below, whether or not the send succeeds.
        ' The part is always labelled text/plain and sent as Base64, named after the file's last
        ' path segment.
        Dim body As New Multipart("mixed") From {
        text,
        attachment
        }

        ' multipart/mixed holds the text part followed by the attachment, so mail readers show the
        ' text as the body and the file as an attachment.
        doc.Body = body

        ' メールの送信
        Using client = New SmtpClient()
            Try
                ' MailKit's Timeout is in milliseconds and pLngTimeOut in seconds, e.g. 30 becomes
                ' 30000; 0 falls back to 120000.
                If pLngTimeOut = 0 Then
                    '120秒
                    client.Timeout = 120000
                Else
                    client.Timeout = pLngTimeOut * 1000
                End If
                '認証
                If pintCertify = 1 Then

                    ' A failed POP3 login exits with False; Pop3 has already stored its error, and
                    ' the Finally below still closes the attachment stream.
                    If Pop3(If(String.IsNullOrEmpty(pstrPOP), pStrPopServer, pstrPOP), CInt(pIntPopPort), pstrUserId, pstrPassWord) = False Then
                        Exit Function
                    End If
                    ' -- POP before SMTP
                    client.Connect(pStrPopServer, CInt(pstrPort), SecureSocketOptions.Auto)

                ElseIf pintCertify = 2 Then
                    ' -- SMTP AUTH login
                    client.Connect(pStrPopServer, CInt(pstrPort), SecureSocketOptions.Auto)

                ElseIf pintCertify = 3 Then
                    ' -- SMTP AUTH cram-md5
                    client.Connect(pStrPopServer, CInt(pstrPort), SecureSocketOptions.Auto)

                ElseIf pintCertify = 4 Then
                    ' -- SMTP AUTH plain
                    client.Connect(pStrPopServer, CInt(pstrPort), SecureSocketOptions.Auto)

                Else
                    ' -- CERTIFY_NO
                    client.Connect(pStrPopServer, CInt(pstrPort), SecureSocketOptions.Auto)
                End If

                ' Modes 2 to 4 authenticate with the stored user and password; XOAUTH2 is removed
                ' first so a password login is not attempted with it, and MailKit picks among the
                ' server's other mechanisms.
                If pintCertify > 1 AndAlso pintCertify < 5 Then
                    client.AuthenticationMechanisms.Remove("XOAUTH2")
                    client.Authenticate(pstrUserId, pstrPassWord)
                End If
                client.Send(doc)
                ' Disconnect(True) sends QUIT before closing the connection.
                client.Disconnect(True)

                doc = Nothing

                FncSendMail = True

            Catch ex As Exception
                ' ex.ToString keeps the type, message and stack trace for GetErrMsg; the result
                ' stays False.
                pstrErrMsg = ex.ToString
            Finally
                ' Closes the attachment file opened while building the message, whatever the outcome.
                attachment.Content.Stream.Dispose()
            End Try

        End Using

    End Function

    ''' <summary>
    ''' Connects, authenticates and disconnects only to prove the credentials, returning True when
    ''' all three succeed and otherwise False with the exception text in pstrErrMsg;
    ''' SecureSocketOptions.Auto lets MailKit choose SSL or STARTTLS from the port and the server's
    ''' capabilities.
    ''' </summary>
    Private Function Pop3(ByVal popServer As String, ByVal popPort As Integer, ByVal user As String, ByVal pass As String) As Boolean
        Pop3 = False
        ' POP3 or SSL Server with Certificate
        Using client As New Pop3Client()
            Try
                client.Connect(popServer, popPort, SecureSocketOptions.Auto)

                client.AuthenticationMechanisms.Remove("XOAUTH2")
                client.Authenticate(user, pass)
                client.Disconnect(True)
                Pop3 = True
            Catch ex As Exception
                pstrErrMsg = ex.ToString
            End Try
        End Using
    End Function

    Public Function Send() As Boolean
        ' Public entry point; returns whatever FncSendMail returns.
        Send = FncSendMail()
    End Function

    Public Function Recv() As Boolean
        ' Logs the session to pop3.log and writes message i to the file i.msg in the working
        ' directory, e.g. the first message to 0.msg; no handler is present, so any failure
        ' propagates as an exception and True is returned only after a full download.
        Using client As New MailKit.Net.Pop3.Pop3Client(New ProtocolLogger("pop3.log", True))
            client.Connect("pop3.xxxxx.jp", 110, False)
            client.Authenticate("account", "password")

            For i As Integer = 0 To client.Count - 1
                Dim message As MimeMessage = client.GetMessage(i)
                message.WriteTo(String.Format("{0}.msg", i))
            Next
            client.Disconnect(True)
        End Using
        Recv = True

    End Function

    Public ReadOnly Property GetErrMsg() As String
        Get
            GetErrMsg = pstrErrMsg
        End Get
    End Property

    Public ReadOnly Property GetSMTP() As String 'SMTPサーバー

        Get
            GetSMTP = pstrSMTP
        End Get
    End Property

    Public WriteOnly Property SetSMTP() As String 'SMTPサーバー
        Set(ByVal Value As String)
            pstrSMTP = Value
        End Set
    End Property

    Public ReadOnly Property GetPOP() As String 'POPサーバー
        Get

            GetPOP = pstrPOP
        End Get
    End Property

    Public WriteOnly Property SetPOP() As String 'POPサーバー
        Set(ByVal Value As String)
            pstrPOP = Value
        End Set
    End Property

    Public ReadOnly Property GetPort() As String 'ポート
        Get
            GetPort = pstrPort
        End Get
    End Property

    Public WriteOnly Property SetPort() As String 'ポート
        Set(ByVal Value As String)
            pstrPort = Value
        End Set
    End Property

    Public ReadOnly Property GetTo() As String '宛先
        Get
            GetTo = pstrTo

        End Get
    End Property

    ''' <summary>
    ''' Appends instead of replacing: the first value is stored and later ones are joined with a
    ''' tab, e.g. "a" then "b" gives "a", Tab, "b"; comparing with Nothing also treats an empty
    ''' string as unset.
    ''' </summary>
    Public WriteOnly Property AddTo() As String '宛先
        Set(ByVal Value As String)

            If pstrTo = Nothing Then
                pstrTo = Value
            Else
                pstrTo = pstrTo & vbTab & Value
            End If

        End Set
    End Property

    Public ReadOnly Property GetCc() As String '写し
        Get
            GetCc = pstrCc

        End Get
    End Property

    ''' <summary>
    ''' Same appending rule as AddTo.
    ''' </summary>
    Public WriteOnly Property AddCc() As String '写し
        Set(ByVal Value As String)

            If pstrCc = Nothing Then
                pstrCc = Value
            Else
                pstrCc = pstrCc & vbTab & Value
            End If

        End Set
    End Property

    Public ReadOnly Property GetBcc() As String '隠し送付
        Get
            GetBcc = pstrBcc
        End Get
    End Property

    ''' <summary>
    ''' Same appending rule as AddTo.
    ''' </summary>
    Public WriteOnly Property AddBcc() As String '隠し送付
        Set(ByVal Value As String)

            If pstrBcc = Nothing Then
                pstrBcc = Value
            Else
                pstrBcc = pstrBcc & vbTab & Value
            End If

        End Set
    End Property

    Public ReadOnly Property GetFrom() As String '送信元
        Get
            GetFrom = pstrFrom

        End Get
    End Property

    Public WriteOnly Property SetFrom() As String '送信元
        Set(ByVal Value As String)
            pstrFrom = Value
        End Set
    End Property

    Public ReadOnly Property GetMain() As String '本文
        Get
            GetMain = pstrMain

        End Get
    End Property

    Public WriteOnly Property SetMain() As String '本文
        Set(ByVal Value As String)
            pstrMain = Value
        End Set
    End Property

    Public ReadOnly Property GetSubject() As String '件名
        Get
            GetSubject = pstrSubject
        End Get
    End Property

    Public WriteOnly Property SetSubject() As String '件名
        Set(ByVal Value As String)
            pstrSubject = Value
        End Set
    End Property

    Public ReadOnly Property GetFile() As String '添付ファイル
        Get
            GetFile = pstrFile
        End Get
    End Property

    ''' <summary>
    ''' Same appending rule as AddTo, applied to attachment paths.
    ''' </summary>
    Public WriteOnly Property AddFile() As String '添付ファイル
        Set(ByVal Value As String)

            If pstrFile = Nothing Then
                pstrFile = Value
            Else
                pstrFile = pstrFile & vbTab & Value
            End If

        End Set
    End Property

    Public ReadOnly Property GetCertify() As Short  '認証
        Get
            GetCertify = pintCertify
        End Get
    End Property

    ''' <summary>
    ''' Any Short is accepted; values other than 1 to 4 send without a login.
    ''' </summary>
    Public WriteOnly Property SetCertify() As Short  '認証
        Set(ByVal value As Short)
            pintCertify = value
        End Set
    End Property

    Public ReadOnly Property GetUerId() As String 'ユーザ名
        Get
            GetUerId = pstrUserId
        End Get
    End Property

    Public WriteOnly Property SetUserId() As String 'ユーザ名
        Set(ByVal Value As String)
            pstrUserId = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only, with no matching getter.
    ''' </summary>
    Public WriteOnly Property SetPassword() As String 'パスワード
        Set(ByVal Value As String)
            pstrPassWord = Value
        End Set
    End Property

    Public ReadOnly Property GetTimeOut() As Integer  'タイムアウト
        Get
            GetTimeOut = pLngTimeOut
        End Get
    End Property

    ''' <summary>
    ''' Seconds, multiplied by 1000 when sending; 0 keeps the 120-second default.
    ''' </summary>
    Public WriteOnly Property SetTimeOut() As Integer  'タイムアウト
        Set(ByVal value As Integer)
            pLngTimeOut = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Initialize_Renamed()

    End Sub
End Class
