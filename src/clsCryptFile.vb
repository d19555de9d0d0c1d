''' <summary>
''' Encrypts and decrypts either a file or a string, chosen by the mode passed to Encrypt or
''' Decrypt, with InFile, OutFile and Password as shared state that must be set before the call.
''' File work goes through the Windows CryptoAPI in advapi32. A provider context is acquired and an
''' RC4 session key is obtained: with an empty password it is generated at random and stored,
''' wrapped, at the head of the output; otherwise it is derived from an MD5 hash of the password.
''' The file is then streamed through CryptEncrypt or CryptDecrypt in 1002-byte chunks. Text work
''' uses RijndaelManaged with a key and IV from Rfc2898DeriveBytes and returns Base64 or plain text
''' through OutFile. File routines report progress through Crypting, always end by raising Crypted,
''' and leave a failure message for GetErrMsg.
''' </summary>
Friend Class clsCryptFile
    '*** 定数 ***
    'プロバイダの種類
    Private Const CAPICOM_ENCRYPTION_ALGORITHM_RC2 As Integer = 0 '40~128ビット(既定値)
    Private Const CAPICOM_ENCRYPTION_ALGORITHM_RC4 As Integer = 1 '40~128ビット
    ''' <summary>
    ''' The DES value is the only algorithm number read, by EncryptText_moto and DecryptText_moto,
    ''' which must both set it for their output to match.
    ''' </summary>
    Private Const CAPICOM_ENCRYPTION_ALGORITHM_DES As Integer = 2 '56ビット
    Private Const CAPICOM_ENCRYPTION_ALGORITHM_3DES As Integer = 3 '128ビット
    Private Const CAPICOM_ENCRYPTION_ALGORITHM_AES As Integer = 4 '128、192、256ビット(XP Home以外)
    'キーの長さの種類
    Private Const CAPICOM_ENCRYPTION_KEY_LENGTH_MAXIMUM As Integer = 0 '既定
    ''' <summary>
    ''' KEY_LENGTH_MAXIMUM (0) is what the CAPICOM routines pass, leaving CAPICOM to use the longest
    ''' key it supports for DES.
    ''' </summary>
    Private Const CAPICOM_ENCRYPTION_KEY_LENGTH_40_BITS As Integer = 1 '40 bit key.
    Private Const CAPICOM_ENCRYPTION_KEY_LENGTH_56_BITS As Integer = 2 ' 56 bit key.
    Private Const CAPICOM_ENCRYPTION_KEY_LENGTH_128_BITS As Integer = 3 ' 128 bit key.
    Private Const CAPICOM_ENCRYPTION_KEY_LENGTH_192_BITS As Integer = 4 ' 192 bit key.
    Private Const CAPICOM_ENCRYPTION_KEY_LENGTH_256_BITS As Integer = 5 ' 256 bit key.

    'algorithm identifier definitions
    Private Const ALG_CLASS_ANY As Integer = 0
    ''' <summary>
    ''' A CryptoAPI algorithm id is the Or of a class, a type and a sub-id: classes are multiples of
    ''' 8192, types are multiples of 512 below 8192, and sub-ids stay below 512, so the three parts
    ''' never overlap.
    ''' </summary>
    Private Const ALG_CLASS_SIGNATURE As Integer = 8192
    Private Const ALG_CLASS_MSG_ENCRYPT As Integer = 16384
    Private Const ALG_CLASS_DATA_ENCRYPT As Integer = 24576
    Private Const ALG_CLASS_HASH As Integer = 32768
    Private Const ALG_CLASS_KEY_EXCHANGE As Integer = 40960

    'algorithm type definitions
    Private Const ALG_TYPE_ANY As Integer = 0
    Private Const ALG_TYPE_DSS As Integer = 512
    Private Const ALG_TYPE_RSA As Integer = 1024
    Private Const ALG_TYPE_BLOCK As Integer = 1536
    Private Const ALG_TYPE_STREAM As Integer = 2048

    'Algorithm sub ID definitions
    Private Const ALG_SID_ANY As Short = 0
    ' RSA sub-ids
    Private Const ALG_SID_RSA_ANY As Short = 0
    Private Const ALG_SID_RSA_PKCS As Short = 1
    Private Const ALG_SID_RSA_MSATWORK As Short = 2
    Private Const ALG_SID_RSA_ENTRUST As Short = 3
    Private Const ALG_SID_RSA_PGP As Short = 4
    ' DSS sub-ids
    Private Const ALG_SID_DSS_ANY As Short = 0
    Private Const ALG_SID_DSS_PKCS As Short = 1
    Private Const ALG_SID_DSS_DMS As Short = 2
    ' DES sub-ids
    Private Const ALG_SID_DES As Short = 1
    Private Const ALG_SID_3DES As Short = 3
    Private Const ALG_SID_DESX As Short = 4
    Private Const ALG_SID_IDEA As Short = 5
    Private Const ALG_SID_CAST As Short = 6
    Private Const ALG_SID_SAFERSK64 As Short = 7
    Private Const ALD_SID_SAFERSK128 As Short = 8
    ' RC2 sub-ids
    Private Const CRYPT_MODE_CBCI As Short = 6  ' ANSI CBC Interleaved
    Private Const CRYPT_MODE_CFBP As Short = 7  ' ANSI CFB Pipelined
    Private Const CRYPT_MODE_OFBP As Short = 8  ' ANSI OFB Pipelined
    Private Const CRYPT_MODE_CBCOFM As Short = 9  ' ANSI CBC + OF Masked
    Private Const CRYPT_MODE_CBCOFMI As Short = 10 ' ANSI CBC + OFM Interleaved
    Private Const ALG_SID_RC2 As Short = 2
    ' RC4 sub-ids
    Private Const ALG_SID_RC4 As Short = 1
    Private Const ALG_SID_SEAL As Short = 2
    ' Hash sub-ids
    Private Const ALG_SID_MD2 As Short = 1
    Private Const ALG_SID_MD4 As Short = 2
    Private Const ALG_SID_MD5 As Short = 3
    Private Const ALG_SID_SHA As Short = 4
    Private Const ALG_SID_MAC As Short = 5
    Private Const ALG_SID_RIPEMD As Short = 6
    Private Const ALG_SID_RIPEMD160 As Short = 7
    Private Const ALG_SID_SSL3SHAMD5 As Short = 8
    ' KEA sub-id
    Private Const ALG_SID_EXAMPLE As Short = 80

    'algorithm identifier definitions
    Private Const CALG_MD2 As Integer = ((ALG_CLASS_HASH Or ALG_TYPE_ANY) Or ALG_SID_MD2)
    Private Const CALG_MD4 As Integer = ((ALG_CLASS_HASH Or ALG_TYPE_ANY) Or ALG_SID_MD4)
    Private Const CALG_MD5 As Integer = ((ALG_CLASS_HASH Or ALG_TYPE_ANY) Or ALG_SID_MD5)
    Private Const CALG_SHA As Integer = ((ALG_CLASS_HASH Or ALG_TYPE_ANY) Or ALG_SID_SHA)
    Private Const CALG_MAC As Integer = ((ALG_CLASS_HASH Or ALG_TYPE_ANY) Or ALG_SID_MAC)
    Private Const CALG_RSA_SIGN As Integer = ((ALG_CLASS_SIGNATURE Or ALG_TYPE_RSA) Or ALG_SID_RSA_ANY)
    Private Const CALG_DSS_SIGN As Integer = ((ALG_CLASS_SIGNATURE Or ALG_TYPE_DSS) Or ALG_SID_DSS_ANY)
    Private Const CALG_RSA_KEYX As Integer = ((ALG_CLASS_KEY_EXCHANGE Or ALG_TYPE_RSA) Or ALG_SID_RSA_ANY)
    Private Const CALG_DES As Integer = ((ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_BLOCK) Or ALG_SID_DES)
    Private Const CALG_RC2 As Integer = ((ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_BLOCK) Or ALG_SID_RC2)
    ''' <summary>
    ''' For example CALG_RC4 = 24576 Or 2048 Or 1 = 26625 (&amp;H6801) and CALG_MD5 = 32768 Or 0 Or
    ''' 3 = 32771 (&amp;H8003); these two are the ids the file routines actually pass.
    ''' </summary>
    Private Const CALG_RC4 As Integer = ((ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_STREAM) Or ALG_SID_RC4)
    Private Const CALG_SEAL As Integer = ((ALG_CLASS_DATA_ENCRYPT Or ALG_TYPE_STREAM) Or ALG_SID_SEAL)

    'dwFlags definitions
    Private Const CRYPT_VERIFYCONTEXT As Integer = &HF0000000
    ''' <summary>
    ''' Flag for the second CryptAcquireContext attempt, which creates the key container when
    ''' opening it failed.
    ''' </summary>
    Private Const CRYPT_NEWKEYSET As Integer = &H8
    Private Const CRYPT_DELETEKEYSET As Integer = &H10
    ''' <summary>
    ''' Lets the randomly generated session key be exported as a SIMPLEBLOB for the file header.
    ''' </summary>
    Private Const CRYPT_EXPORTABLE As Integer = &H1
    Private Const CRYPT_USER_PROTECTED As Integer = &H2
    Private Const CRYPT_CREATE_SALT As Integer = &H4
    Private Const CRYPT_UPDATE_KEY As Integer = &H8

    'Blob Types
    Private Const SIMPLEBLOB As Integer = &H1
    Private Const PUBLICKEYBLOB As Integer = &H6
    Private Const PRIVATEKEYBLOB As Integer = &H7
    ''' <summary>
    ''' Selects the container's key-exchange pair, whose public key wraps the session key in the
    ''' header of a password-less file.
    ''' </summary>
    Private Const AT_KEYEXCHANGE As Integer = 1
    Private Const AT_SIGNATURE As Integer = 2

    Private Const CRYPT_USERDATA As Integer = 1

    'KeyParam definitions
    Private Const KP_IV As Short = 1   ' Initialization vector
    Private Const KP_SALT As Short = 2
    Private Const KP_PADDING As Short = 3
    Private Const KP_MODE As Short = 4
    Private Const KP_MODE_BITS As Short = 5
    Private Const KP_PERMISSIONS As Short = 6
    Private Const KP_ALGID As Short = 7
    Private Const KP_BLOCKLEN As Short = 8

    Private Const PKCS5_PADDING As Short = 1    'PKCS 5 (sec 6.2) padding method
    'Compatibility with 3.0
    Private Const CRYPT_MODE_CBC As Short = 1       ' Cipher block chaining
    Private Const CRYPT_MODE_ECB As Short = 2       ' Electronic code book
    Private Const CRYPT_MODE_OFB As Short = 3       ' Output feedback mode
    Private Const CRYPT_MODE_CFB As Short = 4       ' Cipher feedback mode
    Private Const CRYPT_MODE_CTS As Short = 5       ' Ciphertext stealing mode

    'dwParam
    Private Const CRYPT_ENCRYPT As Integer = &H1    'Encrypt data
    Private Const CRYPT_DECRYPT As Integer = &H2    'Decrypt data
    Private Const CRYPT_EXPORT As Integer = &H4     'Export key
    Private Const CRYPT_READ As Integer = &H8       'Read key parameters
    Private Const CRYPT_WRITE As Integer = &H10     'Write key parameters
    Private Const CRYPT_MAC As Integer = &H20       'Compute MAC

    'HashParam Definitions
    Private Const HP_ALGID As Integer = &H1   ' Hash algorithm
    Private Const HP_HASHVAL As Integer = &H2   ' Hash value
    Private Const HP_HASHSIZE As Integer = &H4   ' Hash value size

    'ProvParam Definitinos
    Private Const PP_ENUMALGS As Short = 1
    Private Const PP_ENUMCONTAINERS As Short = 2
    Private Const PP_IMPTYPE As Short = 3
    Private Const PP_NAME As Short = 4
    Private Const PP_VERSION As Short = 5
    Private Const PP_CONTAINER As Short = 6

    Private Const CRYPT_FIRST As Short = 1
    Private Const CRYPT_NEXT As Short = 2
    Private Const CRYPT_IMPL_HARDWARE As Short = 1
    Private Const CRYPT_IMPL_SOFTWARE As Short = 2
    Private Const CRYPT_IMPL_MIXED As Short = 3
    Private Const CRYPT_IMPL_UNKNOWN As Short = 4

    Private Const PP_CLIENT_HWND As Short = 1

    Private Const PROV_RSA_FULL As Short = 1
    Private Const PROV_RSA_SIG As Short = 2
    Private Const PROV_DSS As Short = 3
    Private Const PROV_FORTEZZA As Short = 4
    Private Const PROV_MS_EXCHANGE As Short = 5
    Private Const PROV_SSL As Short = 6
    ''' <summary>
    ''' Provider name given to CryptAcquireContext by both file routines.
    ''' </summary>
    Private Const MS_DEF_PROV As String = "Microsoft Base Cryptographic Provider v1.0"
    Private Const PROV_STT_MER As Short = 7
    Private Const PROV_STT_ACQ As Short = 8
    Private Const PROV_STT_BRND As Short = 9
    Private Const PROV_STT_ROOT As Short = 10
    Private Const PROV_STT_ISS As Short = 11

    Private Const GENERIC_READ As Integer = &H80000000
    Private Const GENERIC_WRITE As Integer = &H40000000
    Private Const FILE_SHARE_READ As Integer = &H1
    Private Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
    Private Const OPEN_EXISTING As Short = 3
    Private Const CREATE_ALWAYS As Short = 2

    '*** イベント ***
    Public Event Crypting(ByVal CryptBytes As Integer, ByVal FileBytes As Integer)
    ''' <summary>
    ''' Crypting carries the running count of bytes written and the input file's length; Crypted
    ''' fires at the exit of the file routines on success or failure, and of the _moto routines
    ''' except for empty input.
    ''' </summary>
    Public Event Crypted()

    ''' <summary>
    ''' A path in file mode; in text mode (iMode 1) it holds the text itself, plain for Encrypt and
    ''' Base64 for Decrypt.
    ''' </summary>
    Private m_strInFile As String   '暗号化/復号元ファイル(入力ファイル)
    ''' <summary>
    ''' The output path in file mode; text routines overwrite it with their result, so after a text
    ''' call it holds the output string.
    ''' </summary>
    Private m_strOutFile As String  '暗号化/復号先ファイル(出力ファイル)
    ''' <summary>
    ''' Empty selects the random, header-stored session key in the file routines; the password
    ''' branches hash the Password property, which reads this field.
    ''' </summary>
    Private m_strPassword As String '暗号化/復号パスワード
    ''' <summary>
    ''' Written only when a routine fails and never cleared on success, so it may still hold the
    ''' message of an earlier failed call.
    ''' </summary>
    Private m_strErrMsg As String   'エラーメッセージ

    ''' <summary>
    ''' The ANSI entry point is used, so container and provider names are marshalled as ANSI
    ''' strings. Handles are Integer in some declarations and IntPtr in others; the two agree in
    ''' size only in a 32-bit process.
    ''' </summary>
    Private Declare Function CryptAcquireContext Lib "advapi32.dll" Alias "CryptAcquireContextA" _
                   (ByRef phProv As Integer, _
                    ByVal pszContainer As String, _
                    ByVal pszProvider As String, _
                    ByVal dwProvType As Integer, _
                    ByVal dwFlags As Integer) As Integer

    Private Declare Function CryptGenKey Lib "advapi32.dll" _
                   (ByVal hProv As Integer, _
                    ByVal Algid As Integer, _
                    ByVal dwFlags As Integer, _
                    ByRef phKey As Integer) As Integer

    Private Declare Function CryptGetUserKey Lib "advapi32.dll" _
                   (ByVal hProv As Integer, _
                    ByVal dwKeySpec As Integer, _
                    ByRef phUserKey As Integer) As Integer

    ''' <summary>
    ''' With pbData Nothing the call only reports the blob size in pdwDataLen; EncryptFile calls it
    ''' that way first, then again with a buffer of that size.
    ''' </summary>
    Private Declare Function CryptExportKey Lib "advapi32.dll" _
                   (ByVal hKey As IntPtr, _
                    ByVal hExpKey As Integer, _
                    ByVal dwBlobType As Integer, _
                    ByVal dwFlags As Integer, _
                    ByVal pbData() As Byte, _
                    ByRef pdwDataLen As Integer) As Integer

    Private Declare Function CryptDestroyKey Lib "advapi32.dll" _
                   (ByVal hKey As IntPtr) As Integer

    Private Declare Function CryptCreateHash Lib "advapi32.dll" _
                   (ByVal hProv As Integer, _
                    ByVal Algid As Integer, _
                    ByVal hKey As Integer, _
                    ByVal dwFlags As Integer, _
                    ByRef phHash As IntPtr) As Integer

    Private Declare Function CryptHashData Lib "advapi32.dll" _
                   (ByVal hHash As IntPtr, _
                    ByVal pbData() As Byte, _
                    ByVal cbData As Integer, _
                    ByVal dwFlags As Integer) As Integer

    Private Declare Function CryptDeriveKey Lib "advapi32.dll" _
                   (ByVal hProv As Integer, _
                    ByVal Algid As Integer, _
                    ByVal hBaseData As Integer, _
                    ByVal dwFlags As Integer, _
                    ByRef phKey As IntPtr) As Integer

    ''' <summary>
    ''' pcbData goes in as the plaintext length and comes back as the ciphertext length; cbBuffer is
    ''' the capacity of pbData, which the output must fit.
    ''' </summary>
    Private Declare Function CryptEncrypt Lib "advapi32.dll" _
                   (ByVal hKey As IntPtr, _
                    ByVal hHash As IntPtr, _
                    ByVal Final As Integer, _
                    ByVal dwFlags As Integer, _
                    ByVal pbData() As Byte, _
                    ByRef pcbData As Integer, _
                    ByVal cbBuffer As Integer) As Integer

    ''' <summary>
    ''' Decrypts pbData in place; pdwDataLen goes in as the ciphertext length and comes back as the
    ''' plaintext length.
    ''' </summary>
    Private Declare Function CryptDecrypt Lib "advapi32.dll" _
                   (ByVal hKey As Integer, _
                    ByVal hHash As Integer, _
                    ByVal Final As Integer, _
                    ByVal dwFlags As Integer, _
                    ByVal pbData() As Byte, _
                    ByRef pdwDataLen As Integer) As Integer

    Private Declare Function CryptReleaseContext Lib "advapi32.dll" _
                   (ByVal hProv As Integer, _
                    ByVal dwFlags As Integer) As Integer

    Private Declare Function CryptDestroyHash Lib "advapi32.dll" _
                   (ByVal hHash As IntPtr) As Integer

    ''' <summary>
    ''' DecryptFile passes 0 for hPubKey, so the SIMPLEBLOB must be one that the acquired
    ''' container's own key-exchange pair can unwrap.
    ''' </summary>
    Private Declare Function CryptImportKey Lib "advapi32.dll" _
                   (ByVal hProv As Integer, _
                    ByVal pbData() As Byte, _
                    ByVal dwDataLen As Integer, _
                    ByVal hPubKey As Integer, _
                    ByVal dwFlags As Integer, _
                    ByRef phKey As Integer) As Integer


    ''' <summary>
    ''' Added to the 1000-byte chunk to give 1002-byte reads; RC4 is a stream cipher, so each
    ''' chunk's ciphertext is exactly as long as its plaintext and always fits the buffer it came
    ''' from.
    ''' </summary>
    Private Const ENCRYPT_BLOCK_SIZE As Short = 2
    ''' <summary>
    ''' Used by both CryptGenKey and CryptDeriveKey in both file routines, so encryption and
    ''' decryption must keep the same value.
    ''' </summary>
    Private Const ENCRYPT_ALGORITHM As Integer = CALG_RC4


    ''' <summary>
    ''' Returns True on success and False on failure with m_strErrMsg set; a partly written output
    ''' file stays on disk. Without a password the output is a 4-byte blob length, the SIMPLEBLOB,
    ''' then ciphertext; with a password it is ciphertext only.
    ''' </summary>
    Private Function EncryptFile(ByVal strFileIn As String, _
                                 ByVal strFileOut As String, _
                                 ByVal strPassWord As String) As Boolean

        Dim fResult As Boolean = False
        Dim hProv As Integer, hSessionKey As IntPtr, hUserKey As Integer, hHash As IntPtr
        Dim bytSessionKeyBlob() As Byte
        Dim lngSessionKeyBlobLen As Integer
        Dim i As Integer
        Dim lngBuffSize As Integer
        Dim bytBuff() As Byte
        Dim lngReadSize As Integer, lngEncryptSize As Integer
        Dim lngFinal As Integer
        Dim lngCryptedBytes As Integer
        Dim bytHash() As Byte
        Dim lngResult As Integer
        Dim strErrMsg As String

        ' Any runtime error from here on, including stream and overflow errors, jumps to
        ' errorHandle, where Err.Description takes precedence over strErrMsg.
        On Error GoTo errorHandle

        '入出力ファイルのチェック
        If Dir(strFileIn) = "" Then
            strErrMsg = "暗号化を行うファイルが存在しません。"
            GoTo errorHandle
        End If
        ' An existing output file is deleted first; if Kill fails, for example on a locked file,
        ' the runtime error goes to errorHandle.
        If Dir(strFileOut) <> "" Then
            Kill(strFileOut)
        End If

        'CSP(Cryptographic Service Provider)からRSAとAESのキーコンテナのハンドルを取得
        'コンテナが既に存在する場合はlngResultは0以外の値になる
        ' "" asks for the default container as vbNullString does; Mono throws after a Declare
        ' call that is given Nothing for a ByVal String.
        Dim Container As String = ""
        Dim Provider As String = MS_DEF_PROV
        ' The first attempt opens the default container of the base provider; if it fails, the
        ' second attempt creates that container.
        If (CryptAcquireContext(hProv, Container, Provider, PROV_RSA_FULL, 0) = 0) Then
            'First try to create keyset
            Provider = vbNullString
            ' The values are swapped and also passed in swapped positions, so the second call
            ' again sends Nothing as the container and MS_DEF_PROV as the provider.
            Container = MS_DEF_PROV
            If (CryptAcquireContext(hProv, Provider, Container, PROV_RSA_FULL, CRYPT_NEWKEYSET) = 0) Then
                strErrMsg = "CryptAcquireContext Error!"
                GoTo errorHandle
            End If
        End If

        ' An empty password gives a fresh random key per file, carried in the file itself; any
        ' other password derives the same key every time from the password alone.
        If strPassWord = "" Then
            '＊パスワードが無かったら＝＝既定のキー作成、セッションキーを読込み＊
            'CSPから暗号セッションキーの生成で指定したアルゴリズムのランダムキーを生成
            lngResult = CryptGenKey(hProv, ENCRYPT_ALGORITHM, CRYPT_EXPORTABLE, hSessionKey)
            If lngResult = 0 Then
                strErrMsg = "CryptGenKey Error!"
                GoTo errorHandle
            End If
            '##################################################
            'エクスポート用ユーザーキー/ペアキーの取得
            '##################################################
            lngResult = CryptGetUserKey(hProv, AT_KEYEXCHANGE, hUserKey)

            ' The public half of the key-exchange pair will wrap the session key; the call fails
            ' when the container holds no such pair.
            If lngResult = 0 Then
                strErrMsg = "CryptGetUserKey Error!"
                GoTo errorHandle
            End If

            '2回呼び出してエクスポート用キーBLOBの長さを取得
            lngResult = CryptExportKey(hSessionKey, hUserKey, _
                            SIMPLEBLOB, 0, Nothing, lngSessionKeyBlobLen)
            If lngResult = 0 Then
                strErrMsg = "CryptExportKey Error!"
                GoTo errorHandle
            End If
            ' A zero size from a successful query would leave nothing to allocate, so it is
            ' treated as a failure.
            If lngSessionKeyBlobLen = 0 Then
                strErrMsg = "メモリー割り当て Error!"
                GoTo errorHandle
            Else
                ' ReDim takes the upper bound, hence the minus one: a length of 76 gives indices 0
                ' to 75.
                ReDim bytSessionKeyBlob(lngSessionKeyBlobLen - 1)
            End If

            'SIMPLEBLOBタイプでCSPセッションキーのエクスポート
            lngResult = CryptExportKey(hSessionKey, hUserKey, _
                            SIMPLEBLOB, 0, bytSessionKeyBlob, lngSessionKeyBlobLen)
            If lngResult = 0 Then
                strErrMsg = "CryptExportKey Error!"
                GoTo errorHandle
            End If

            ' Zeroing the handle keeps the cleanup at ExitHere from destroying the same key a
            ' second time.
            CryptDestroyKey(hUserKey)
            hUserKey = 0

        Else
            'ハッシュオブジェクトの作成
            lngResult = CryptCreateHash(hProv, CALG_MD5, 0, 0, hHash)
            If lngResult = 0 Then
                strErrMsg = "CryptCreateHash Error!"
                GoTo errorHandle
            End If
            'パスワードをMD5でハッシュ化
            bytHash = System.Text.Encoding.ASCII.GetBytes(Password)
            lngResult = CryptHashData(hHash, bytHash, bytHash.Length, 0)
            If lngResult = 0 Then
                strErrMsg = "CryptHashData Error!"
                GoTo errorHandle
            End If
            'CryptDeriveKeyで導出キーの生成
            lngResult = CryptDeriveKey(hProv, ENCRYPT_ALGORITHM, hHash, 0, hSessionKey)
            If lngResult = 0 Then
                strErrMsg = "CryptDeriveKey Error!"
                GoTo errorHandle
            End If
            CryptDestroyHash(hHash)
            ' hHash must be 0 afterwards because it is passed to CryptEncrypt, where 0 means no
            ' hash is updated with the data; it also stops ExitHere from destroying it twice.
            hHash = 0
        End If

        Dim objFileInfo As New System.IO.FileInfo(strFileIn)
        ' FileInfo.Length is a Long; narrowing it to Integer overflows for files of 2 GiB or more,
        ' and that error goes to errorHandle. The value serves only as the total reported through
        ' Crypting.
        Dim lngFileSize As Integer = objFileInfo.Length
        Dim lngMaxSize As Integer = 1000

        Dim fResultFinal As Boolean = True


        ' 1000 + 2 gives 1002 bytes per read.
        Dim lngBufferSize As Integer = lngMaxSize + ENCRYPT_BLOCK_SIZE
        Dim objfsInStm As New System.IO.FileStream(strFileIn, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim objfsOutStm As New System.IO.FileStream(strFileOut, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim bytBuffer() As Byte
        If strPassWord = "" Then
            ' The header is the blob length as 4 bytes from BitConverter followed by the blob;
            ' DecryptFile reads the length with BinaryReader.ReadInt32 and skips 4 + that length.
            objfsOutStm.Write(BitConverter.GetBytes(lngSessionKeyBlobLen), 0, 4)
            objfsOutStm.Write(bytSessionKeyBlob, 0, lngSessionKeyBlobLen)
        End If

        Do
            'ファイルを分割して読み込み
            ReDim bytBuffer(lngBufferSize - 1)
            lngReadSize = objfsInStm.Read(bytBuffer, 0, bytBuffer.Length)
            ' A short read marks the last chunk. A 2500-byte file is read as 1002, 1002 and 496
            ' bytes, the third call being final; a 2004-byte file gives 1002, 1002 and then a
            ' zero-byte final call.
            If lngReadSize < lngBufferSize Then
                'EOF
                lngFinal = 1
                'Even if the file is empty, CryptEncrypt is important to write the padding char when the file size is zero
                'Only in this case lngEncryptSize is zero, this is important for decryption, otherwise nothing will be written in the file
                objfsInStm.Close()
            End If

            ' The buffer is reallocated on each pass, so its length is taken again as the cbBuffer
            ' capacity; lngEncryptSize goes in as bytes read and comes out as bytes to write.
            lngBufferSize = bytBuffer.Length
            lngEncryptSize = lngReadSize
            lngResult = CryptEncrypt(hSessionKey, hHash, lngFinal, _
                            0, bytBuffer, lngEncryptSize, lngBufferSize)
            If lngResult = 0 Then
                ' Err.LastDllError holds the Win32 error of the failed call and is appended in
                ' hexadecimal.
                strErrMsg = "CryptEncrypt Error! " & Hex(Err.LastDllError.ToString())
                GoTo errorHandle
            End If

            objfsOutStm.Write(bytBuffer, 0, lngEncryptSize)

            lngCryptedBytes += lngEncryptSize

            ' CryptBytes counts ciphertext bytes only, so for a password-less file it ends at the
            ' input length, while the output is longer by the header.
            RaiseEvent Crypting(lngCryptedBytes, lngFileSize)
        Loop Until lngFinal <> 0

        objfsOutStm.Close()

        fResultFinal = True
ExitFunction:
        fResult = fResultFinal
        GoTo ExitHere

errorHandle:
        fResult = False

ExitHere:
        ' Reached on success and failure alike: streams are Nothing if the jump came before they
        ' were created, handles are 0 if never obtained, and the results of these cleanup calls
        ' are ignored.
        If Not objfsInStm Is Nothing Then objfsInStm.Close()
        If Not objfsOutStm Is Nothing Then objfsOutStm.Close()
        CryptDestroyKey(hSessionKey)
        CryptDestroyKey(hUserKey)
        CryptDestroyHash(hHash)
        CryptReleaseContext(hProv, 0)

        If fResult = False Then
            ' A runtime error leaves Err.Description set and wins; otherwise the message chosen
            ' before the jump to errorHandle is recorded.
            If Err.Description = vbNullString Then
                m_strErrMsg = strErrMsg
            Else
                m_strErrMsg = Err.Description
            End If
        End If

        RaiseEvent Crypted()

        Return fResult

    End Function


    ''' <summary>
    ''' With RijndaelManaged defaults (256-bit key, 128-bit block, CBC, PKCS7 padding) output grows
    ''' to the next multiple of 16 bytes: 5 UTF-8 bytes become 16 bytes and 24 Base64 characters,
    ''' and 16 bytes become 32 and 44. Errors are not trapped and Crypted is not raised.
    ''' </summary>
    Private Function EncryptText(ByVal strTextIn As String, _
                                 ByVal strTextOut As String, _
                                 ByVal strPassWord As String) As Boolean

        Dim managed As New System.Security.Cryptography.RijndaelManaged
        Dim key, iv As Byte()

        ' One password always gives the same key and IV, which lets DecryptText reverse this and
        ' makes equal texts encrypt alike; a Password left as Nothing makes Rfc2898DeriveBytes
        ' throw ArgumentNullException.
        GenerateKeyFromPassword(strPassWord, managed.KeySize, key, managed.BlockSize, iv)

        managed.Key = key
        managed.IV = iv

        Dim byteText() As Byte = System.Text.Encoding.UTF8.GetBytes(strTextIn)
        Dim encryptor As System.Security.Cryptography.ICryptoTransform = managed.CreateEncryptor()
        Dim byteEncrypt() As Byte = encryptor.TransformFinalBlock(byteText, 0, byteText.Length)
        encryptor.Dispose()

        ' strTextOut is ByVal, so the Base64 result reaches the caller only through m_strOutFile,
        ' read back through OutFile.
        strTextOut = System.Convert.ToBase64String(byteEncrypt)

        m_strOutFile = strTextOut

        Return True

    End Function
    ''' <summary>
    ''' Encrypts through the late-bound CAPICOM EncryptedData object with DES and the password as
    ''' secret, storing the returned string in m_strOutFile. Empty input returns True at once
    ''' without touching m_strOutFile or raising Crypted; if the object cannot be created, the error
    ''' goes to errorHandle.
    ''' </summary>
    Private Function EncryptText_moto(ByVal strTextIn As String, _
                                 ByVal strTextOut As String, _
                                 ByVal strPassWord As String) As Boolean

        Dim fResult As Boolean = False

        Dim objCAPICOM
        Dim oEncryptedData
        Dim strContent As String
        Dim lngLen As Integer

        On Error GoTo errorHandle

        If strTextIn = "" Then
            strTextOut = ""
            Return True
        End If

        lngLen = LenB(strTextIn)
        strContent = New String(" "c, lngLen)
        strContent = strTextIn
        strContent = Left(strContent, lngLen)

        '暗号化するデータを保持するEncryptedDataオブジェクトを作成
        objCAPICOM = CreateObject("CAPICOM.EncryptedData")

        'アルゴリズム
        objCAPICOM.Algorithm.Name = CAPICOM_ENCRYPTION_ALGORITHM_DES
        objCAPICOM.Algorithm.KeyLength = CAPICOM_ENCRYPTION_KEY_LENGTH_MAXIMUM

        'パスワード
        objCAPICOM.SetSecret(strPassWord)

        'EncryptedDataオブジェクトへデータを設定
        objCAPICOM.Content = strContent

        '暗号化
        oEncryptedData = objCAPICOM.Encrypt
        strTextOut = CStr(oEncryptedData)
        '各オブジェクトの解放
        m_strOutFile = strTextOut
        objCAPICOM = Nothing

        fResult = True

' Success also falls through into this label; fResult decides whether Err.Description is recorded,
' and Crypted fires either way.
errorHandle:
        objCAPICOM = Nothing

        If fResult = False Then
            m_strErrMsg = Err.Description
        End If

        RaiseEvent Crypted()

        Return fResult

    End Function

    ''' <summary>
    ''' PBKDF2 over the password with 1000 iterations. Key and IV come from one derived stream, key
    ''' first, so swapping the two calls would change both and break existing ciphertext.
    ''' </summary>
    Private Shared Sub GenerateKeyFromPassword(ByVal password As String, ByVal keySize As Integer, ByRef key As Byte(), ByVal blockSize As Integer, ByRef iv As Byte())
        ' The salt is constant, so the output depends on the password alone; Rfc2898DeriveBytes
        ' needs at least 8 salt bytes, and changing this string changes every derived key.
        Dim bSalt As Byte() = System.Text.Encoding.UTF8.GetBytes("saltは必ず8バイト以上")

        Dim rfc2898 As New System.Security.Cryptography.Rfc2898DeriveBytes(password, bSalt)
        rfc2898.IterationCount = 1000

        ' Integer division turns bits into bytes: the default keySize of 256 gives 32 bytes.
        key = rfc2898.GetBytes(keySize \ 8)

        ' Continues the same stream, so with a 32-byte key and a blockSize of 128 the IV is the
        ' next 16 derived bytes.
        iv = rfc2898.GetBytes(blockSize \ 8)
    End Sub

    ''' <summary>
    ''' Mirrors EncryptFile and needs the same Password, empty or not: empty expects the
    ''' length-prefixed SIMPLEBLOB header, nonempty expects bare ciphertext. RC4 has no integrity
    ''' check, so a wrong password is not detected and just yields wrong bytes.
    ''' </summary>
    Private Function DecryptFile(ByVal strFileIn As String, _
                                 ByVal strFileOut As String, _
                                 ByVal strPassWord As String) As Boolean

        Dim fResult As Boolean = False
        Dim hProv As Integer, hSessionKey As Integer, hHash As Integer
        Dim bytSessionKeyBlob() As Byte
        Dim lngImportedKeyLen As Integer
        Dim objKeyReader As System.IO.BinaryReader
        Dim i As Integer
        Dim lngBuffSize As Integer
        Dim bytBuff() As Byte
        Dim lngReadSize As Integer
        Dim lngFinal As Integer
        Dim lngDecryptedBytes As Integer
        Dim bytHash() As Byte
        Dim lngResult As Integer
        Dim strErrMsg As String

        On Error GoTo errorHandle

        '入出力ファイルのチェック
        If Dir(strFileIn) = "" Then
            strErrMsg = "複合化を行うファイルが存在しません。"
            GoTo errorHandle
        End If
        If Dir(strFileOut) <> "" Then
            Kill(strFileOut)
        End If

        ' Same two-step acquisition as EncryptFile, except the first call already passes
        ' vbNullString as the container.
        Dim Container As String = vbNullString
        Dim Provider As String = MS_DEF_PROV
        If (CryptAcquireContext(hProv, Container, Provider, PROV_RSA_FULL, 0) = 0) Then
            Provider = vbNullString
            Container = MS_DEF_PROV
            If (CryptAcquireContext(hProv, Provider, Container, PROV_RSA_FULL, CRYPT_NEWKEYSET) = 0) Then
                strErrMsg = "CryptAcquireContext Error!"
                GoTo errorHandle
            End If
        End If

        If strPassWord = "" Then

            '既定のキーであれば、ここでセッションキーを保存していた場合はは読込み
            objKeyReader = New System.IO.BinaryReader(New System.IO.FileStream(strFileIn, System.IO.FileMode.Open, System.IO.FileAccess.Read))
            ' Reads the header as EncryptFile wrote it; a file shorter than 4 bytes makes
            ' ReadInt32 throw EndOfStreamException, which goes to errorHandle.
            lngImportedKeyLen = objKeyReader.ReadInt32()
            ReDim bytSessionKeyBlob(lngImportedKeyLen - 1)
            objKeyReader.Read(bytSessionKeyBlob, 0, lngImportedKeyLen)
            ' This reader holds its own stream; it is closed before the main stream reopens the
            ' file from the start.
            objKeyReader.Close()

            ' The blob is unwrapped with the key-exchange key of the container opened above, so a
            ' file encrypted under another container fails here.
            lngResult = CryptImportKey(hProv, bytSessionKeyBlob, lngImportedKeyLen, _
                                        0, 0, hSessionKey)
            If lngResult = 0 Then
                strErrMsg = "CryptImportKey Error!"
                GoTo errorHandle
            End If

        Else
            'ハッシュオブジェクトの作成
            lngResult = CryptCreateHash(hProv, CALG_MD5, 0, 0, hHash)
            If lngResult = 0 Then
                strErrMsg = "CryptCreateHash Error!"
                GoTo errorHandle
            End If

            'パスワードをMD5でハッシュ化
            bytHash = System.Text.Encoding.ASCII.GetBytes(Password)
            lngResult = CryptHashData(hHash, bytHash, bytHash.Length, 0)
            If lngResult = 0 Then
                strErrMsg = "CryptHashData Error!"
                GoTo errorHandle
            End If

            'CryptDeriveKeyで導出キーの生成
            lngResult = CryptDeriveKey(hProv, ENCRYPT_ALGORITHM, hHash, 0, hSessionKey)
            If lngResult = 0 Then
                strErrMsg = "CryptDeriveKey Error!"
                GoTo errorHandle
            End If

            CryptDestroyHash(hHash)
            hHash = 0

        End If

        Dim objFileInfo As New System.IO.FileInfo(strFileIn)
        ' In password-less mode this length includes the header, so the Crypting total exceeds the
        ' final decrypted count by 4 + the blob length.
        Dim lngFileSize As Integer = objFileInfo.Length

        Dim lngMaxSize As Integer = 1000
        Dim lngBufferSize As Integer = lngMaxSize + ENCRYPT_BLOCK_SIZE
        Dim objfsInStm As New System.IO.FileStream(strFileIn, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim objfsOutStm As New System.IO.FileStream(strFileOut, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim bytBuffer() As Byte
        Dim lngSizeToDecrypt As Integer
        If strPassWord = "" Then
            ' Skips the header: a stored length of 100 means reading starts at byte 104.
            objfsInStm.Position = 4 + lngImportedKeyLen
        End If

        ' Allocated once; on the final chunk any stale tail is ignored, since only
        ' lngSizeToDecrypt bytes are written.
        ReDim bytBuffer(lngBufferSize - 1)

        Dim fResultFinal As Boolean = True

        Do
            lngReadSize = objfsInStm.Read(bytBuffer, 0, bytBuffer.Length)
            ' Same 1002-byte chunking as EncryptFile, so ciphertext that is empty or an exact
            ' multiple of 1002 bytes ends with a zero-byte final call.
            If lngReadSize < lngBufferSize Then
                'EOF
                lngFinal = 1
            End If
            lngSizeToDecrypt = lngReadSize
            'Decryption Algorithm
            lngResult = CryptDecrypt(hSessionKey, 0, lngFinal, _
                            0, bytBuffer, lngSizeToDecrypt)
            If lngResult = 0 Then
                strErrMsg = "CryptDecrypt Error!"
                GoTo errorHandle
            End If
            objfsOutStm.Write(bytBuffer, 0, lngSizeToDecrypt)
            lngDecryptedBytes = lngDecryptedBytes + lngSizeToDecrypt

            RaiseEvent Crypting(lngDecryptedBytes, lngFileSize)
        Loop Until lngFinal <> 0

        objfsInStm.Close()
        objfsOutStm.Close()

        fResultFinal = True

ExitFunction:
        fResult = fResultFinal
        GoTo ExitHere

errorHandle:
        fResult = False

ExitHere:
        ' On the normal path the reader and streams are already closed, and closing them again is
        ' harmless; the Integer handles are wrapped in IntPtr to fit the IntPtr declarations.
        If Not objKeyReader Is Nothing Then objKeyReader.Close()
        If Not objfsInStm Is Nothing Then objfsInStm.Close()
        If Not objfsOutStm Is Nothing Then objfsOutStm.Close()
        CryptDestroyKey(New IntPtr(hSessionKey))
        CryptDestroyHash(New IntPtr(hHash))
        CryptReleaseContext(hProv, 0)

        If fResult = False Then
            If Err.Description = vbNullString Then
                m_strErrMsg = strErrMsg
            Else
                m_strErrMsg = Err.Description
            End If
        End If

        RaiseEvent Crypted()

        Return fResult

    End Function


    ''' <summary>
    ''' Base64-decodes, then decrypts with the key and IV derived from the same password. Invalid
    ''' Base64 throws FormatException, and a wrong password or altered text normally fails the
    ''' padding check with a CryptographicException; neither is trapped or recorded in m_strErrMsg.
    ''' </summary>
    Private Function DecryptText(ByVal strTextIn As String, _
                                 ByVal strTextOut As String, _
                                 ByVal strPassWord As String) As Boolean

        Dim managed As New System.Security.Cryptography.RijndaelManaged
        Dim key, iv As Byte()

        GenerateKeyFromPassword(strPassWord, managed.KeySize, key, managed.BlockSize, iv)

        managed.Key = key
        managed.IV = iv

        Dim byteText() As Byte = System.Convert.FromBase64String(strTextIn)
        Dim decryptor As System.Security.Cryptography.ICryptoTransform = managed.CreateDecryptor()
        Dim byteDecrypt() As Byte = decryptor.TransformFinalBlock(byteText, 0, byteText.Length)
        decryptor.Dispose()

        strTextOut = System.Text.Encoding.UTF8.GetString(byteDecrypt)

        ' As in EncryptText, the UTF-8 plain text reaches the caller only through m_strOutFile.
        m_strOutFile = strTextOut

        Return True
    End Function


    ''' <summary>
    ''' Counterpart of EncryptText_moto: algorithm, key length and secret must match those used to
    ''' encrypt, and CAPICOM's Decrypt places the recovered text in Content. Empty input returns
    ''' True at once without raising Crypted.
    ''' </summary>
    Private Function DecryptText_moto(ByVal strTextIn As String, _
                                 ByVal strTextOut As String, _
                                 ByVal strPassWord As String) As Boolean

        Dim fResult As Boolean = False

        Dim objCAPICOM
        Dim oEncryptedData
        Dim strContent As String
        Dim lngLen As Integer

        On Error GoTo errorHandle

        If strTextIn = "" Then
            strTextOut = ""
            Return True
        End If

        lngLen = LenB(strTextIn)
        strContent = New String(" "c, lngLen)
        strContent = strTextIn
        strContent = Left(strContent, lngLen)

        'EncryptedDataオブジェクトを作成
        objCAPICOM = CreateObject("CAPICOM.EncryptedData")

        '暗号化を行ったときと同じものを設定
        objCAPICOM.Algorithm.Name = CAPICOM_ENCRYPTION_ALGORITHM_DES
        objCAPICOM.Algorithm.KeyLength = CAPICOM_ENCRYPTION_KEY_LENGTH_MAXIMUM

        '暗号化を行ったときと同じパスワードを設定
        objCAPICOM.SetSecret(strPassWord)

        'EncryptedDataオブジェクトへデータを設定
        objCAPICOM.Decrypt(strContent)

        'データを取得
        oEncryptedData = objCAPICOM.Content
        strTextOut = CStr(oEncryptedData)

        m_strOutFile = strTextOut

        objCAPICOM = Nothing

        fResult = True

' Success and failure both arrive here; only a failure records Err.Description.
errorHandle:
        objCAPICOM = Nothing

        If fResult = False Then
            m_strErrMsg = Err.Description
        End If

        RaiseEvent Crypted()

        Return fResult

    End Function

    ''' <summary>
    ''' iMode 0 decrypts the file named by InFile into OutFile; 1 decrypts the Base64 text held in
    ''' InFile and leaves the plain text in OutFile. Any other value leaves the Select and returns
    ''' False, with no message or event.
    ''' </summary>
    Public Function Decrypt(Optional ByVal iMode As Short = 0) As Boolean

        Select Case iMode
            Case 0  'ファイル
                Return DecryptFile(m_strInFile, m_strOutFile, m_strPassword)
            Case 1  '文字列
                Return DecryptText(m_strInFile, m_strOutFile, m_strPassword)
            Case Else
        End Select

    End Function

    ''' <summary>
    ''' Same mode rules as Decrypt: for iMode 1 the plain text goes in InFile and the Base64 result
    ''' comes back in OutFile.
    ''' </summary>
    Public Function Encrypt(Optional ByVal iMode As Short = 0) As Boolean

        Select Case iMode
            Case 0  'ファイル
                Return EncryptFile(m_strInFile, m_strOutFile, m_strPassword)
            Case 1  '文字列
                Return EncryptText(m_strInFile, m_strOutFile, m_strPassword)
            Case Else
        End Select

    End Function

    '*** プロパティ ***
    '暗号化/複号化した後に出力されるエラーメッセージ
    Public ReadOnly Property GetErrMsg() As String
        Get
            Return m_strErrMsg
        End Get
    End Property
    '暗号化/複号化元ファイル(入力ファイル)
    Public Property InFile() As String
        Get
            Return m_strInFile
        End Get
        Set(ByVal Value As String)
            m_strInFile = Value
        End Set
    End Property
    '暗号化/複号化先ファイル(出力ファイル)
    Public Property OutFile() As String
        Get
            Return m_strOutFile
        End Get
        Set(ByVal Value As String)
            m_strOutFile = Value
        End Set
    End Property
    '暗号化/複号化に使用するパスワード
    Public Property Password() As String
        Get
            Return m_strPassword
        End Get
        Set(ByVal Value As String)
            m_strPassword = Value
        End Set
    End Property

    '*********************************************************************************
    '機能：イベントハンドラ
    '
    '引数：無し
    '
    '戻値：無し
    '*********************************************************************************
    Private Sub Class_Initialize_Renamed()
    End Sub

    '*********************************************************************************
    '機能：コンストラクタ
    '
    '引数：無し
    '
    '戻値：無し
    '*********************************************************************************
    Public Sub New()
        MyBase.New()
        ' The called routine is empty, so every field starts as Nothing; an unset Password
        ' compares equal to "" in VB and selects the password-less file path.
        Class_Initialize_Renamed()
    End Sub

End Class
