' Shared HTTP plumbing for the e-Gov API request classes. Settings come from an INI file beside
' the library, requests are prepared by an HttpSend overload, and replies are read by HttpRecv;
' both work on the same WebReq instance. A subclass sets url first, then calls HttpSend and
' HttpRecv on one object, and overrides SetHeader to add headers. Outcomes are reported as
' LANRAVOConst integer codes, with web error text in WebErrMsg. Messages go to the console and,
' unless the INI turns this off, to a log file beside the INI.
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.IO

''' <summary>
''' Zero means success and negatives mean failure; the -1000x codes tell which stage of a signed
''' post failed.
''' </summary>
Public Class LANRAVOConst
    '戻り関数用定数
    Public Const RTN_OK As Integer = 0                   ' OK
    Public Const RTN_NG As Integer = -1                  ' NG
    Public Const RTN_ERR As Integer = -2                 ' Exception

    Public Const RTN_XML_CREATE_ERROR As Integer = -10001  ' XMLの作成に失敗しました
    Public Const RTN_SIG_CREATE_ERROR As Integer = -10002  ' 信頼済み保存域に登録した証明書を利用しXMLデータに対する電子署名の作成に失敗しました
    Public Const RTN_SIG_ADD_ERROR As Integer = -10003  ' XMLデータに対する電子署名の付加に失敗しました
    Public Const RTN_SEND_ERROR As Integer = -10004  ' 通信に失敗しました
End Class

Public Class HttpBase
    ''' <summary>
    ''' Url
    ''' </summary>
    Private _url As String
    Protected Property url() As String
        Get
            Return _url
        End Get
        Set(ByVal value As String)
            _url = value
        End Set
    End Property

    ''' <summary>
    ''' ＨＴＴＰ送受信用 
    ''' </summary>
    Private _WebReq As HttpWebRequest
    Protected Property WebReq() As HttpWebRequest
        Get
            Return _WebReq
        End Get
        Set(ByVal value As HttpWebRequest)
            _WebReq = value
        End Set
    End Property

    ''' <summary>
    ''' ログインアクセスキー
    ''' </summary>
    Private _LoginAccessKey As String
    Protected Property LoginAccessKey() As String
        Get
            Return _LoginAccessKey
        End Get
        Set(ByVal value As String)
            _LoginAccessKey = value
        End Set
    End Property

    ''' <summary>
    ''' Every read goes back to the INI file, so an edited EGOV/URL is used on the next request;
    ''' callers append paths such as "1/authentication/login", so the value must end with "/".
    ''' </summary>
    Protected ReadOnly Property EGOVAPI_URL As String
        Get
            Return GetIniFile("EGOV", "URL", "https://api.e-gov.go.jp/shinsei/")
        End Get
    End Property
    Protected ReadOnly Property SOFTWAREID_VAL As String
        Get
            ' The fallback is kept Base64-encoded and is decoded by MojiCnv before use; an INI
            ' value is used as it stands.
            Return GetIniFile("EGOV", "SOFTWAREID", MojiCnv("U09GVFdBUkVfSUQ="))
        End Get
    End Property
    ''' <summary>
    ''' SetHeader sends Basic authentication only when both this and BASIC_PASSWORD are non-empty.
    ''' </summary>
    Protected ReadOnly Property BASIC_USERID As String
        Get
            Return GetIniFile("EGOV", "USERID", MojiCnv(""))
        End Get
    End Property
    Protected ReadOnly Property BASIC_PASSWORD As String
        Get
            Return GetIniFile("EGOV", "PASSWORD", MojiCnv(""))
        End Get
    End Property
    Protected ReadOnly Property FileName As String
        Get
            ' CodeBase is a URI; its LocalPath is the library's own path, so the INI and log
            ' files sit beside the library under its base name. For example, "C:\dir\Lib.dll"
            ' gives "C:\dir\Lib".
            Return Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.CodeBase).LocalPath) + "\" + Path.GetFileNameWithoutExtension(System.Reflection.Assembly.GetExecutingAssembly.CodeBase)
        End Get
    End Property
    Protected ReadOnly Property IniFileName As String
        Get
            Return FileName + ".ini"
        End Get
    End Property
    Protected ReadOnly Property LogFileName As String
        Get
            Return FileName + ".log"
        End Get
    End Property
    ''' <summary>
    ''' The POST overload of HttpSend and HttpRecv clear this and set it to "status : message" on a
    ''' WebException; subclasses also store their own stage-failure messages here, so read it after
    ''' a failing return code.
    ''' </summary>
    Public Property WebErrMsg As String

    ''' <summary>
    ''' A proxy is attached only when PROXYNAME is set, and credentials only when USER is set as
    ''' well.
    ''' </summary>
    Protected ReadOnly Property PROXY_NAME As String
        Get
            Return GetIniFile("PROXY", "PROXYNAME", "")
        End Get
    End Property
    Protected ReadOnly Property PROXY_USER As String
        Get
            Return GetIniFile("PROXY", "USER", "")
        End Get
    End Property
    Protected ReadOnly Property PROXY_PASS As String
        Get
            Return GetIniFile("PROXY", "PASS", "")
        End Get
    End Property
    ''' <summary>
    ''' Adds the headers every call shares; overrides call this first and then add their own. WebReq
    ''' must already exist, because the headers are written to it. With user "a" and password "b",
    ''' the value is "Basic " plus Base64 of the UTF-8 text "a:b", giving "Basic YTpi". Exceptions
    ''' are rethrown, so HttpSend logs them and returns RTN_NG.
    ''' </summary>
    Protected Overridable Sub SetHeader()
        Try
            'Basic認証ヘッダー設定
            If BASIC_USERID.Length > 0 AndAlso BASIC_PASSWORD.Length > 0 Then
                Dim wstr As String = B64Enc(BASIC_USERID + ":" + BASIC_PASSWORD)
                WebReq.Headers.Add("Authorization", "Basic " + wstr)
            End If
            WebReq.Headers.Add("x-eGovAPI-SoftwareID", SOFTWAREID_VAL)


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '--------------------------------------------------------------------------------
    ''' -------------------------------------------------------------------------------
    '''  __OVERLOADS__ 送信処理（ＨＴＴＰ)
    ''' --------------------------------------------------------------------------------
    ''' <returns></returns>
    ''' -------------------------------------------------------------------------------
    Public Function HttpSend() As Integer
        ' TLS 1.2 is set for the whole process, and this must happen before the request is
        ' created.
        System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        HttpSend = LANRAVOConst.RTN_NG
        Try
            WebReq = CType(WebRequest.Create(url), System.Net.HttpWebRequest)
            'プロキシ設定
            If PROXY_NAME.Length > 0 Then
                Dim Proxy As WebProxy = New WebProxy(PROXY_NAME)
                If PROXY_USER.Length > 0 Then
                    Proxy.Credentials = New NetworkCredential(PROXY_USER, PROXY_PASS)
                End If
                WebReq.Proxy = Proxy
            End If

            'メソッドとタイムアウト設定
            WebReq.Method = "GET"
            ' The timeout is in milliseconds from WEBACC/TIMEOUT; the default of 6000000 ms is 100
            ' minutes.
            WebReq.Timeout = GetIniFile("WEBACC", "TIMEOUT", 6000000)

            'ヘッダー設定
            LogOut(" HttpSend SetHeader")
            SetHeader()
            Return LANRAVOConst.RTN_OK

        Catch ex As Exception
            LogOut(" HttpSend : " + ex.Message)
        End Try
        Return LANRAVOConst.RTN_NG
    End Function

    ''' -------------------------------------------------------------------------------
    '''  __OVERLOADS__ 送信処理（ＨＴＴＰ)
    ''' --------------------------------------------------------------------------------
    ''' <param name="sendData">送信データ</param>
    ''' <returns>>処理結果</returns>
    ''' -------------------------------------------------------------------------------
    Public Function HttpSend(ByVal sendData As String) As Integer
        Dim rc As Integer = HttpSend("POST", sendData)
        Return rc
    End Function


    ''' --------------------------------------------------------------------------------
    '''  Post送信処理（ＨＴＴＰ)
    ''' --------------------------------------------------------------------------------
    ''' <param name="sendData">送信データ</param>
    ''' <returns>処理結果</returns>
    ''' -------------------------------------------------------------------------------
    Public Function HttpSend(ByVal HttpMethod As String, ByVal sendData As String) As Integer
        System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        HttpSend = LANRAVOConst.RTN_NG
        WebErrMsg = ""

        Try
            ' ASCII gives one byte per character, so ContentLength equals the character count; a
            ' character outside ASCII becomes "?".
            Dim SendByte As Byte() = Encoding.ASCII.GetBytes(sendData)

            WebReq = CType(WebRequest.Create(url), System.Net.HttpWebRequest)
            'プロキシ設定
            If PROXY_NAME.Length > 0 Then
                Dim Proxy As WebProxy = New WebProxy(PROXY_NAME)
                If PROXY_USER.Length > 0 Then
                    Proxy.Credentials = New NetworkCredential(PROXY_USER, PROXY_PASS)
                End If
                WebReq.Proxy = Proxy
            End If

            'メソッドとタイムアウト設定
            ' Content-Type の設定 
            WebReq.Method = HttpMethod
            WebReq.ContentType = "application/x-www-form-urlencoded"
            WebReq.Timeout = GetIniFile("WEBACC", "TIMEOUT", 6000000)

            'ヘッダー設定
            LogOut(" HttpSend SetHeader")
            SetHeader()

            ' Content-Lengthの設定 
            WebReq.ContentLength = SendByte.Length

            ' POSTするデータの書き込み 
            LogOut(" HttpSend Write Start (" & WebReq.ContentLength & ")")
            ' A WebException while writing is caught here, so WebErrMsg gets the status and the
            ' result stays RTN_NG; other exceptions reach the outer catch and are only logged.
            Try
                LogOut(sendData)
                Using st As Stream = WebReq.GetRequestStream()
                    st.Write(SendByte, 0, SendByte.Length)
                    st.Close()
                End Using
                HttpSend = LANRAVOConst.RTN_OK
            Catch we As WebException
                WebErrMsg = we.Status & " : " & we.Message
                LogOut(" HttpSend WebErrMsg = " & WebErrMsg)
            End Try
            LogOut(" HttpSend Write End")

        Catch ex As Exception
            LogOut(" HttpSend : " + ex.Message)
        End Try
        Return HttpSend
    End Function


    ''' --------------------------------------------------------------------------------
    '''  処理（ＨＴＴＰ)
    ''' --------------------------------------------------------------------------------
    ''' <param name="recvData">受信データ</param>
    ''' <returns>処理結果</returns>
    ''' -------------------------------------------------------------------------------
    Public Function HttpRecv(ByRef recvData As String) As Integer
        HttpRecv = LANRAVOConst.RTN_NG

        recvData = ""
        WebErrMsg = ""
        Try
            'レスポンスの受信
            Dim rc As HttpWebResponse
            Dim st As IO.Stream
            Try
                ' The timeout is re-read here, so it governs the wait in GetResponse.
                WebReq.Timeout = GetIniFile("WEBACC", "TIMEOUT", 6000000)
                rc = CType(WebReq.GetResponse, HttpWebResponse)
                st = rc.GetResponseStream
                LogOut(" Httprecv : " & rc.StatusCode)
            Catch we As WebException

                WebErrMsg = we.Status & " : " & we.Message
                LogOut(" Httprecv : (" & we.Status & ")" & we.Message)
                st = we.Response.GetResponseStream
            End Try

            Dim enc As Encoding
            enc = Encoding.GetEncoding("shift-jis")

            ' With no encoding given, StreamReader reads UTF-8 and honours a byte-order mark.
            Using sr As StreamReader = New StreamReader(st)
                recvData = sr.ReadToEnd()

                sr.Close()
                st.Close()
            End Using
            ':: デバッグ用：受信XMLを表示
            LogOut(recvData)
            Return LANRAVOConst.RTN_OK
        Catch ex As Exception
            LogOut(" Httprecv : " + ex.Message)
        End Try
        Return LANRAVOConst.RTN_NG
    End Function

    Public Function B64EncS2S(ByVal Moji As String) As String
        Dim strReturn As String = B64Enc(Moji)
        Return strReturn
    End Function

    Public Function B64EncB2S(ByVal Moji() As Byte) As String
        Dim strReturn As String = B64Enc(Moji)
        Return strReturn
    End Function
    ''' <summary>
    ''' The text is turned into UTF-8 bytes and then Base64, so "a:b" becomes "YTpi".
    ''' </summary>
    Public Function B64Enc(ByVal Moji As String) As String
        Dim strReturn As String = B64Enc(System.Text.Encoding.UTF8.GetBytes(Moji))
        Return strReturn
    End Function

    Public Function B64Enc(ByVal Moji() As Byte) As String
        Dim strReturn As String = System.Convert.ToBase64String(Moji)
        Return strReturn
    End Function

    Public Function B64Dec(ByVal Moji As String) As Byte()
        Dim byteReturn() As Byte = System.Convert.FromBase64String(Moji)
        Return byteReturn
    End Function

    ''' <summary>
    ''' Pads the text with "=" to a multiple of four, then Base64-decodes it and reads the bytes as
    ''' UTF-8. For a length of 10, tgt is 2 and "==" is appended, giving 12; a length of 11 gets one
    ''' "=". A remainder of 1 gets "===", but FromBase64String still throws, and with no catch here
    ''' the exception reaches the property getter's caller.
    ''' </summary>
    Public Function MojiCnv(ByVal Moji As String) As String
        Dim strValue As String = ""
        Dim tgt As Long = Moji.Length Mod 4
        If tgt > 0 Then
            Moji = Moji + Left("===", CInt(4 - tgt))
        End If
        Dim byteValue() As Byte = B64Dec(Moji)
        strValue = System.Text.Encoding.UTF8.GetString(byteValue)
        Return strValue

    End Function

    'INIファイルアクセス
    '文字列取得
    <System.Runtime.InteropServices.DllImport("kernel32", EntryPoint:="GetPrivateProfileStringA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function GetPrivateProfileString(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpKeyName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpFileName As String) As Integer

    End Function
    '数値取得
    <System.Runtime.InteropServices.DllImport("kernel32", EntryPoint:="GetPrivateProfileIntA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function GetPrivateProfileInt(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpKeyName As String, ByVal nDefault As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpFileName As String) As Integer

    End Function
    ''' <summary>
    ''' GetPrivateProfileStringA returns lpDefault when the section or key is absent. With a
    ''' 256-character buffer, at most 255 characters come back and longer values are cut. If the
    ''' call throws, an empty string is returned.
    ''' </summary>
    Private Function GetIniFile(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String) As String
        Try
            Dim stRtn As New System.Text.StringBuilder
            stRtn.Capacity = 256
            'iniファイルから値を取得
            Call GetPrivateProfileString(lpApplicationName, lpKeyName, lpDefault, stRtn, stRtn.Capacity, IniFileName)
            Return stRtn.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' GetPrivateProfileIntA returns nDefault when the key is absent; if the call throws, nDefault
    ''' is returned too.
    ''' </summary>
    Private Function GetIniFile(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer) As Integer
        Try
            Return GetPrivateProfileInt(lpApplicationName, lpKeyName, nDefault, IniFileName)
        Catch ex As Exception
            Return nDefault
        End Try
    End Function


    Private Function Callback(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = Net.Security.SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' The message always goes to the console; it is appended to the log file only when LOG/OUT is
    ''' 1, which is the default. Each call opens and closes the file, writes in the system default
    ''' encoding and swallows any failure, so logging can't stop a request.
    ''' </summary>
    Public Sub LogOut(ByVal Msg As String)
        Try
            Console.WriteLine(Msg)
            If GetIniFile("LOG", "OUT", 1) = 1 Then
                Dim sw As StreamWriter = New StreamWriter(LogFileName, True, System.Text.Encoding.Default)
                sw.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss ") + Msg)
                sw.Close()
            End If
        Catch ex As Exception
            '例外時処理なし
        End Try
    End Sub
    ''' <summary>
    ''' LOG/DELETE 1 deletes the log on every call. The default 2 moves the log to .bak once it
    ''' exceeds 1048576 bytes; any other value keeps it. If the log doesn't exist in mode 2, reading
    ''' its Length throws and the catch ignores it.
    ''' </summary>
    Public Sub LogDelete()
        Try
            Dim v As Integer = GetIniFile("LOG", "DELETE", 2)
            If v = 1 Then '起動都度削除
                System.IO.File.Delete(LogFileName)
            ElseIf v = 2 Then 'サイズ制限
                Dim Info As New System.IO.FileInfo(LogFileName)
                If Info.Length > 1024 * 1024 Then '1M
                    'ログ退避
                    System.IO.File.Delete(LogFileName.Replace(".log", ".bak"))
                    ' The old .bak is deleted first, because File.Move throws when the target
                    ' already exists.
                    System.IO.File.Move(LogFileName, LogFileName.Replace(".log", ".bak"))
                End If
            End If
        Catch ex As Exception
            '例外時処理なし
        End Try
    End Sub

End Class
