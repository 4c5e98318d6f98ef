''' <summary>
''' HttpFileClient の基底クラス。接続設定、ログ、1回分のファイル送受信（FC10/FC11）を持つ。
''' </summary>
Public Class ClientBase

    ''' <summary>
    ''' CGI 接続設定。構造体なので、呼出元は InitializeSettings で既定値を入れてから使う。
    ''' </summary>
    Public Structure ClientSettings
        Public ServiceUrl As String          'CGI の URL
        Public Username As String            'HTTP 認証 ID
        Public Password As String            'HTTP 認証 PW
        Public ProxyAddress As String
        Public ProxyUsername As String
        Public ProxyPassword As String
        Public ProxyMode As Integer          '0=無し 1=自動判別 その他=ProxyAddress
        Public ProxyBypass As String()
        Public LoginId As String             'ヘッダー Login-Id
        Public LoginPassword As String       'ヘッダー Login-Pw
        Public FileSizeMax As Long           'アップロード上限 (Kb)
        Public ReadTimeout As Integer        'ms
        Public RetryMax As Integer
        Public RetryWait As Integer          'ms
        Public FtpHost As String
        Public FtpId As String
        Public FtpPw As String
        Public Key1 As String
        Public Key2 As String
        Public ExtraParams As String()
        Public FileKeyMode As Integer
        Public SerialNo As Integer
        Public XpcExecMode As Integer
        Public CompFlg As Integer
        Public IntegLevel As Integer
    End Structure

    Protected Settings As ClientSettings
    Protected Utilities As New AppUtilities

    ''' <summary>最後のエラー内容</summary>
    Public ErrorMessage As String = ""
    Public LastMessage As String = ""
    Protected RetryCount As Integer = 0

    Protected ProxyMode As Integer = 1
    Protected FileSizeMax As Long = 2000
    Protected ReadTimeout As Integer = 30000
    Protected RetryMax As Integer = 3
    Protected RetryWait As Integer = 1000

    Protected SecretText As String = ""
    Protected PlainSecret As String = ""
    Protected CodecKey As String = ""
    Protected UserId As String = ""
    Protected UserPassword As String = ""

    Protected ResponseHeaders As String = ""
    Protected ReceivedData As String = ""
    Protected RequestHeaders As String = ""
    Protected ReturnCode As Integer = 0
    Protected TraceMode As Boolean = False
    Protected ShowErrors As Boolean = False
    Protected CookieJar As New System.Net.CookieContainer
    Protected ResponseEncoding As System.Text.Encoding = System.Text.Encoding.UTF8

    Private _logFolder As String = ""
    Private _workFolder As String = ""
    Private _logFileName As String = ""

    ''' <summary>
    ''' 設定の既定値（文字列は ""、リトライ 3 回 1 秒待ち、上限 2000 Kb、読込 30 秒）
    ''' </summary>
    Public Shared Sub InitializeSettings(ByRef s As ClientSettings)
        s.ServiceUrl = ""
        s.Username = ""
        s.Password = ""
        s.ProxyAddress = ""
        s.ProxyUsername = ""
        s.ProxyPassword = ""
        s.ProxyMode = 1
        s.ProxyBypass = Nothing
        s.LoginId = ""
        s.LoginPassword = ""
        s.FileSizeMax = 2000
        s.ReadTimeout = 30000
        s.RetryMax = 3
        s.RetryWait = 1000
        s.FtpHost = ""
        s.FtpId = ""
        s.FtpPw = ""
        s.Key1 = ""
        s.Key2 = ""
        s.ExtraParams = New String() {}
    End Sub

    ''' <summary>
    ''' ログ・作業フォルダとトレース表示の設定
    ''' </summary>
    Protected Sub Configure(ByVal logFolder As String, ByVal workFolder As String, ByVal logFileName As String, ByVal traceOn As Boolean)
        _logFolder = logFolder.Trim
        _workFolder = workFolder.Trim
        _logFileName = logFileName.Trim
        TraceMode = traceOn
    End Sub

    ''' <summary>
    ''' ログ・作業フォルダ作成。0=正常 -3=ログフォルダ作成失敗 -4=作業フォルダ作成失敗
    ''' </summary>
    Protected Function Prepare() As Integer
        Try
            If _logFolder <> "" Then System.IO.Directory.CreateDirectory(_logFolder)
        Catch ex As Exception
            ErrorMessage = "UR00003" & vbCrLf & ex.Message
            Return -3
        End Try
        Try
            If _workFolder <> "" Then System.IO.Directory.CreateDirectory(_workFolder)
        Catch ex As Exception
            ErrorMessage = "UR00004" & vbCrLf & ex.Message
            Return -4
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' ログ書き込み（ログフォルダとファイル名が指定されている時だけ）
    ''' </summary>
    Protected Sub WriteLog(ByVal message As String)
        If _logFolder = "" Or _logFileName = "" Then Exit Sub
        Try
            System.IO.File.AppendAllText(_logFolder & "\" & _logFileName,
                DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & " " & message & vbCrLf, System.Text.Encoding.UTF8)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' アクセスログ（成功時）
    ''' </summary>
    Protected Sub WriteAccessLog(ByVal command As String, ByVal elapsedMs As Integer, ByVal note As String)
        WriteLog("ACCESS " & command & " " & elapsedMs & "ms " & note)
    End Sub

    ''' <summary>
    ''' ファイルアップロード（1回）。ヘッダー Ud-File にサーバー上の名前、本文にファイル内容。
    ''' 戻値: 1=正常 0以下=サーバーの Fstatus -7=送信失敗 -8=受信失敗 -401/-407=認証
    ''' </summary>
    Protected Function FileUpLoad(ByVal argCmd As String, ByVal localFile As String, ByVal serverName As String,
                                  ByRef errCode As String, ByRef WKLabel As Label, ByVal tsize As Integer,
                                  ByRef Rank As Integer, ByVal FintLevel As Integer, ByVal FuncNo As String) As Integer
        Dim req As System.Net.HttpWebRequest = Nothing
        Dim start As Integer = System.Environment.TickCount And Int32.MaxValue
        errCode = "-99999"
        Try
            Dim buf As Byte() = System.IO.File.ReadAllBytes(localFile)
            req = CreateRequest(argCmd, serverName, Rank, FintLevel, FuncNo)
            req.ContentType = "application/octet-stream"
            req.ContentLength = buf.Length
            Using reqStream As System.IO.Stream = req.GetRequestStream()
                reqStream.Write(buf, 0, buf.Length)
            End Using
        Catch ex As Exception
            Return SetError(-7, "Http接続エラー   on FileUpLoad" & vbCrLf & vbCrLf & ex.Message)
        End Try
        Return ReceiveResponse(req, argCmd, "", errCode, start)
    End Function

    ''' <summary>
    ''' ファイルダウンロード（1回）。ヘッダー Ud-File のファイルを localFolder に同名で保存する。
    ''' 戻値は FileUpLoad と同じ。tsize には受信バイト数。
    ''' </summary>
    Protected Function FileDownLoad(ByVal argCmd As String, ByVal localFolder As String, ByVal serverFile As String,
                                    ByRef errCode As String, ByRef WKLabel As Label, ByRef tsize As Long,
                                    ByRef Rank As Integer, ByVal FintLevel As Integer, ByVal FuncNo As String) As Integer
        Dim req As System.Net.HttpWebRequest = Nothing
        Dim start As Integer = System.Environment.TickCount And Int32.MaxValue
        Dim localFile As String = localFolder & serverFile.Substring(serverFile.LastIndexOf("/") + 1)
        Dim rtn As Integer
        errCode = "-99999"
        tsize = 0
        Try
            req = CreateRequest(argCmd, serverFile, Rank, FintLevel, FuncNo)
            req.ContentLength = 0
        Catch ex As Exception
            Return SetError(-7, "Http接続エラー   on FileDownLoad" & vbCrLf & vbCrLf & ex.Message)
        End Try
        rtn = ReceiveResponse(req, argCmd, localFile, errCode, start)
        If rtn > 0 Then tsize = New System.IO.FileInfo(localFile).Length
        Return rtn
    End Function

    ''' <summary>
    ''' SendData と同じ接続・ヘッダーで POST の要求を作る（Ud-File にサーバー上のファイル名）
    ''' </summary>
    Private Function CreateRequest(ByVal argCmd As String, ByVal serverFile As String, ByVal Rank As Integer,
                                   ByVal FintLevel As Integer, ByVal FuncNo As String) As System.Net.HttpWebRequest
        Dim req As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(Settings.ServiceUrl), System.Net.HttpWebRequest)
        req.CookieContainer = New System.Net.CookieContainer()
        req.CookieContainer.Add(CookieJar.GetCookies(req.RequestUri))
        If Settings.Username.Trim <> "" Then
            req.Credentials = New System.Net.NetworkCredential(Settings.Username, Settings.Password)
        End If
        Select Case ProxyMode
            Case 0 '無し
                req.Proxy = Nothing
            Case 1 '自動判別
                req.Proxy = System.Net.WebRequest.GetSystemWebProxy
                req.Proxy.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
            Case Else
                If Settings.ProxyAddress.Trim = "" Then
                    req.Proxy = Nothing
                Else
                    Dim prx As System.Net.WebProxy
                    If Settings.ProxyBypass IsNot Nothing Then
                        prx = New System.Net.WebProxy(Settings.ProxyAddress, True, Settings.ProxyBypass)
                    Else
                        prx = New System.Net.WebProxy(Settings.ProxyAddress)
                    End If
                    prx.Credentials = New System.Net.NetworkCredential(Settings.ProxyUsername, Settings.ProxyPassword)
                    req.Proxy = prx
                End If
        End Select
        If ReadTimeout > 0 Then req.ReadWriteTimeout = ReadTimeout
        req.Method = "POST"
        req.Headers.Add("Cmd-No", argCmd.Trim())
        req.Headers.Add("Funcno", FuncNo.Trim())
        req.Headers.Add("Rank", Rank.ToString())
        req.Headers.Add("Fversion", FintLevel.ToString())
        req.Headers.Add("Login-Id", Settings.LoginId)
        req.Headers.Add("Login-Pw", Settings.LoginPassword)
        req.Headers.Add("Ud-File", serverFile.Trim())
        Return req
    End Function

    ''' <summary>
    ''' 応答を受け取り、Fstatus が正ならば本文を localFile に保存して 1 を返す（localFile が "" なら保存しない）
    ''' </summary>
    Private Function ReceiveResponse(ByVal req As System.Net.HttpWebRequest, ByVal argCmd As String, ByVal localFile As String,
                                     ByRef errCode As String, ByVal start As Integer) As Integer
        Dim res As System.Net.HttpWebResponse = Nothing
        Dim level As Integer
        Try
            res = DirectCast(req.GetResponse(), System.Net.HttpWebResponse)
            ResponseHeaders = ""
            For i As Integer = 0 To res.Headers.Count - 1
                ResponseHeaders = ResponseHeaders & res.Headers.Keys(i) & ":" & res.Headers(i) & vbCrLf
            Next
            level = CInt(Val(res.Headers("Fstatus")))
            errCode = If(res.Headers("Ferrcode"), "").Trim
            If level <= 0 Then
                Return SetError(level, "<< PHPSend  エラー>>    on " & argCmd & vbCrLf & vbCrLf & "ErrCode=" & errCode)
            End If
            If localFile <> "" Then
                Using fs As New System.IO.FileStream(localFile, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                    res.GetResponseStream().CopyTo(fs)
                End Using
            End If
            errCode = ""
            ReturnCode = level
            WriteAccessLog(argCmd, (System.Environment.TickCount And Int32.MaxValue) - start, localFile)
            Return 1
        Catch wex As System.Net.WebException
            ' The error response is closed in Finally, like a successful one.
            res = TryCast(wex.Response, System.Net.HttpWebResponse)
            If wex.Status = System.Net.WebExceptionStatus.ProtocolError Then
                Select Case CType(wex.Response, System.Net.HttpWebResponse).StatusCode
                    Case System.Net.HttpStatusCode.ProxyAuthenticationRequired
                        Return SetError(-407, wex.Message)
                    Case System.Net.HttpStatusCode.Unauthorized
                        Return SetError(-401, wex.Message)
                End Select
            End If
            Return SetError(-8, wex.Message)
        Catch ex As Exception
            Return SetError(-8, "Http受信エラー   on " & argCmd & vbCrLf & vbCrLf & ex.Message)
        Finally
            If res IsNot Nothing Then res.Close()
        End Try
    End Function

    Private Function SetError(ByVal code As Integer, ByVal message As String) As Integer
        ErrorMessage = message
        WriteLog(ErrorMessage)
        ReturnCode = code
        Return code
    End Function

End Class
