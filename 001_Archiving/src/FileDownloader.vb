' Downloads one file over HTTP through a chosen proxy configuration and reports an integer result
' code. DownloadWithTiming builds the target path under the Application Data folder and takes the
' URL that the constructor read from AppSettings.ActiveOptions.HelpUrl. It passes both to
' DownloadViaRequest and times the call with Environment.TickCount. DownloadViaRequest and
' DownloadFileWithProxy apply the same three proxy modes (ModeNone, ModeSystem, ModeCustom), but
' only DownloadViaRequest accepts a bypass list. Results are 1 for success, ProxyAuthRequiredCode
' for an HTTP 407 reply, and negative values for other failures.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.IO
Imports System.Net

''' <summary>
'''  取得元URLからファイルを取得
''' </summary>
Public Class FileDownloader

    ''' <summary> プロキシを使用しない </summary>
    Public Const ModeNone As Integer = 0
    ''' <summary> OSのプロキシ設定を使用 </summary>
    Public Const ModeSystem As Integer = 1
    ''' <summary> 独自のプロキシ設定を使用 </summary>
    Public Const ModeCustom As Integer = 2
    Public Const FailureCode As Integer = -9
    ''' <summary> プロキシ認証失敗 </summary>
    Public Const ProxyAuthRequiredCode As Integer = -407
    Protected Const IsDefaultEnabled As Boolean = True

    ''' <summary> プロキシ時の取得元URL </summary>
    Private pvProxyTargetUrl As String

    ''' <summary>
    ''' The target URL is read once here, so a later change to HelpUrl reaches only instances
    ''' created afterwards.
    ''' </summary>
    Public Sub New()

        ' 接続テストの取得先は、時刻の取得先と同じヘルプの Web サーバー(設定の HelpUrl)
        Me.pvProxyTargetUrl = AppSettings.ActiveOptions.HelpUrl

    End Sub

    Public Sub Initialize()

    End Sub

    ''' <summary>
    ''' 取得元URLからファイルを取得し、通信時間を返す。
    ''' </summary>
    ''' <param name="pvProxyMode">0:使用しない 1:OS設定使用 2:独自設定使用</param>
    ''' <param name="pvProxyServer">利用するProxyサーバのアドレス</param>
    ''' <param name="pvProxyUser">プロキシ認証ユーザー</param>
    ''' <param name="pvProxyPassword">プロキシ認証パスワード</param>
    ''' <param name="pvBypassList">プロキシを経由しないアドレス（カンマ区切り）</param>
    ''' <param name="rtMessage">取得エラー時のメッセージ</param>
    ''' <param name="rtIntervalTime">通信時間（ミリ秒）</param>
    ''' <returns>1:正常　-407:プロキシ認証失敗　その他:エラー</returns>
    ''' <remarks>
    ''' 取得したファイルは ユーザーデータ\Application Data\Ft\ProxyTest.txt に書込む。
    ''' </remarks>
    Public Function DownloadWithTiming(ByRef pvProxyMode As Integer, ByRef pvProxyServer As String, ByRef pvProxyUser As String, ByRef pvProxyPassword As String, ByRef pvBypassList As String, ByRef rtMessage As Object, Optional ByRef rtIntervalTime As Integer = 0) As Integer

        '   書込むファイル名 : ユーザーデータ\Application Data
        ' Application Data フォルダのパスを、環境変数から取得
        Dim iwkWriteFile As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Dim iwkTickCntS As Integer
        Dim iwkRtn As Integer = 0

        ' Path pieces are joined with a literal backslash, giving Ft\ProxyTest.txt under the
        ' user's roaming Application Data folder.
        iwkWriteFile += "\Ft"

        ' Ft フォルダ作成
        System.IO.Directory.CreateDirectory(iwkWriteFile)

        ' The directory is created before the file name is appended. CreateDirectory does nothing
        ' when Ft already exists, and each call overwrites ProxyTest.txt because the download
        ' opens it with FileMode.Create.
        iwkWriteFile += "\ProxyTest.txt"

        ' Masking with Int32.MaxValue clears the sign bit, so both tick readings lie in
        ' 0..Int32.MaxValue. The interval is their difference in milliseconds and covers the whole
        ' request, including writing the file.
        iwkTickCntS = Environment.TickCount And Int32.MaxValue

        ' The ByRef proxy arguments are only read and passed on by value, so the caller's
        ' variables are left unchanged. rtMessage is assigned only on paths that return something
        ' other than 1, so after a 1 it keeps its previous value.
        iwkRtn = DownloadViaRequest(Me.pvProxyTargetUrl, iwkWriteFile, rtMessage, pvProxyMode, pvProxyServer, pvProxyUser, pvProxyPassword, pvBypassList)

        '   通信時間
        rtIntervalTime = (Environment.TickCount And Int32.MaxValue) - iwkTickCntS
        Return iwkRtn

    End Function

    ''' <summary>
    ''' WebClient でファイルを取得
    ''' </summary>
    ''' <param name="pvUrl">取得元URL</param>
    ''' <param name="pvFileName">書込むファイル名</param>
    ''' <param name="rtMessage">エラーメッセージ</param>
    ''' <param name="pvProxyMode">0:使用しない 1:OS設定使用 2:独自設定使用</param>
    ''' <param name="pvProxyServer">利用するProxyサーバのアドレス</param>
    ''' <param name="pvProxyUser">プロキシ認証ユーザー</param>
    ''' <param name="pvProxyPassword">プロキシ認証パスワード</param>
    ''' <returns>1:正常　-407:プロキシ認証失敗　-1:エラー</returns>
    Public Function DownloadFileWithProxy(ByVal pvUrl As String, ByVal pvFileName As String, ByRef rtMessage As Object, Optional ByVal pvProxyMode As Integer = 1, Optional ByVal pvProxyServer As String = "", Optional ByVal pvProxyUser As String = "", Optional ByVal pvProxyPassword As String = "") As Integer

        Dim iwkRtn As Integer
        Dim iwkProxy As System.Net.WebProxy = Nothing
        ' The client is created outside the Try, so the Dispose in Finally runs on every path that
        ' enters the Try.
        Dim iwkClient As New System.Net.WebClient()

        Try
            ' Mode 0 connects directly, and mode 1 uses the OS proxy with the logged-on user's
            ' default credentials. Any other value, not just 2, is treated as a custom proxy, and
            ' a blank or whitespace-only server then falls back to a direct connection. A null
            ' pvProxyServer throws at Trim and ends up as -1 in the general handler.
            Select Case pvProxyMode
                Case 0
                    iwkClient.Proxy = Nothing
                Case 1
                    iwkClient.Proxy = System.Net.WebRequest.GetSystemWebProxy()
                    iwkClient.Proxy.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
                Case Else
                    If pvProxyServer.Trim() = "" Then
                        iwkClient.Proxy = Nothing
                    Else
                        iwkProxy = New System.Net.WebProxy(pvProxyServer)
                        ' Credentials are attached even when user and password are empty strings.
                        iwkProxy.Credentials = New System.Net.NetworkCredential(pvProxyUser, pvProxyPassword)
                        iwkClient.Proxy = iwkProxy
                    End If
            End Select

            iwkClient.DownloadFile(pvUrl, pvFileName)
            iwkClient.Dispose()
            iwkRtn = 1

        Catch ex As System.Net.WebException
            ' ProtocolError means the server answered with an HTTP error status. Only 407 becomes
            ' ProxyAuthRequiredCode, while any other status returns 1 without setting rtMessage.
            ' Every other WebException status, such as a connect or name-resolution failure,
            ' returns -1.
            If ex.Status = System.Net.WebExceptionStatus.ProtocolError Then
                If CType(ex.Response, System.Net.HttpWebResponse).StatusCode <> System.Net.HttpStatusCode.ProxyAuthenticationRequired Then
                    Return 1
                End If
                rtMessage = ex.Message
                iwkRtn = ProxyAuthRequiredCode
            Else
                rtMessage = ex.Message
                iwkRtn = -1
            End If

        Catch ex As Exception
            ' Any non-web exception, including the null-server case in custom mode, returns -1
            ' with its message.
            rtMessage = ex.Message
            iwkRtn = -1
        Finally
            iwkClient.Dispose()
        End Try

        Return iwkRtn

    End Function

    ''' <summary>
    ''' HttpWebRequest でファイルを取得
    ''' </summary>
    ''' <param name="pvUrl">取得元URL</param>
    ''' <param name="pvFileName">書込むファイル名</param>
    ''' <param name="rtMessage">エラーメッセージ</param>
    ''' <param name="pvProxyMode">0:使用しない 1:OS設定使用 2:独自設定使用</param>
    ''' <param name="pvProxyServer">利用するProxyサーバのアドレス</param>
    ''' <param name="pvProxyUser">プロキシ認証ユーザー</param>
    ''' <param name="pvProxyPassword">プロキシ認証パスワード</param>
    ''' <param name="pvBypassList">プロキシを経由しないアドレス（カンマ区切り）</param>
    ''' <returns>1:正常　-407:プロキシ認証失敗　-1:一般エラー　その他の負数:通信エラー</returns>
    Public Function DownloadViaRequest(ByVal pvUrl As String, ByVal pvFileName As String, ByRef rtMessage As Object, Optional ByVal pvProxyMode As Integer = 1, Optional ByVal pvProxyServer As String = "", Optional ByVal pvProxyUser As String = "", Optional ByVal pvProxyPassword As String = "", Optional ByVal pvBypassList As String = "") As Integer

        Dim iwkBypass As String()
        Dim iwkRtn As Integer
        Dim iwkProxy As System.Net.WebProxy
        Dim iwkBuf As Byte()
        Dim iwkRequest As System.Net.HttpWebRequest = Nothing
        Dim iwkResponse As System.Net.HttpWebResponse = Nothing
        iwkProxy = Nothing
        Dim iwkStream As System.IO.Stream = Nothing
        ' The response body is copied through this 1024-byte buffer.
        iwkBuf = New Byte(1023) {}
        iwkBypass = Nothing

        ' An empty or whitespace-only list means no bypass entries. Otherwise the trimmed list is
        ' split on commas without trimming each entry, so "a.local, b.local" yields " b.local"
        ' with its leading space. This runs before the Try, so a null pvBypassList reaches the
        ' caller as an exception, not a result code.
        If pvBypassList.Trim() = "" Then
            iwkBypass = Nothing
        Else
            iwkBypass = Split(pvBypassList.Trim(), ",")
        End If

        Try
            ' If the URL's scheme does not produce an HttpWebRequest, this cast throws, and the
            ' general handler turns that into -1.
            iwkRequest = CType(System.Net.WebRequest.Create(pvUrl), System.Net.HttpWebRequest)

            ' Mode handling matches DownloadFileWithProxy, except that in custom mode a non-empty
            ' bypass list is passed to WebProxy with bypassOnLocal set to True.
            Select Case pvProxyMode
                Case 0
                    iwkRequest.Proxy = Nothing
                Case 1
                    iwkRequest.Proxy = System.Net.WebRequest.GetSystemWebProxy()
                    iwkRequest.Proxy.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
                Case Else
                    If pvProxyServer.Trim() = "" Then
                        iwkRequest.Proxy = Nothing
                    Else
                        If iwkBypass IsNot Nothing Then
                            ' WebProxy treats each bypass entry as a regular expression matched
                            ' against the request address.
                            iwkProxy = New System.Net.WebProxy(pvProxyServer, True, iwkBypass)
                        Else
                            iwkProxy = New System.Net.WebProxy(pvProxyServer)
                        End If
                        iwkProxy.Credentials = New System.Net.NetworkCredential(pvProxyUser, pvProxyPassword)
                        iwkRequest.Proxy = iwkProxy
                    End If
            End Select

            ' GetResponse throws WebException for non-success HTTP statuses, so reaching the copy
            ' loop means the server sent a success reply.
            iwkResponse = CType(iwkRequest.GetResponse(), System.Net.HttpWebResponse)
            iwkStream = iwkResponse.GetResponseStream()

            Using iwkFile As New System.IO.FileStream(pvFileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                Do
                    ' Read returns 0 only at end of stream. Each pass writes only the bytes
                    ' actually read, so a final read of 300 bytes writes 300, not 1024.
                    Dim iwkReadSize As Integer = iwkStream.Read(iwkBuf, 0, iwkBuf.Length)
                    If iwkReadSize = 0 Then
                        Exit Do
                    End If
                    iwkFile.Write(iwkBuf, 0, iwkReadSize)
                Loop
            End Using
            iwkStream.Close()

            ' Returning inside the Try still runs Finally, which closes the stream and response.
            Return 1

        Catch ex As System.Net.WebException
            ' The error response is closed in Finally, like a successful one.
            iwkResponse = CType(ex.Response, System.Net.HttpWebResponse)
            ' For a ProtocolError, only 407 becomes ProxyAuthRequiredCode. Any other HTTP status
            ' returns 1 like a completed download, and because GetResponse threw before the
            ' FileStream was opened, no file is written.
            If ex.Status = System.Net.WebExceptionStatus.ProtocolError Then
                If CType(ex.Response, System.Net.HttpWebResponse).StatusCode <> System.Net.HttpStatusCode.ProxyAuthenticationRequired Then
                    Return 1
                End If
                rtMessage = ex.Message
                iwkRtn = ProxyAuthRequiredCode
                Return iwkRtn
            End If
            rtMessage = ex.Message
            ' Other web failures return their WebExceptionStatus value negated, so each status
            ' produces its own code.
            iwkRtn = -1 * CInt(ex.Status)
            Return iwkRtn

        Catch ex As Exception
            rtMessage = ex.Message
            iwkRtn = -1
            Return iwkRtn

        Finally
            ' Finally closes whatever stream and response were obtained, whether the method
            ' returned 1 or an error code.
            If iwkStream IsNot Nothing Then
                iwkStream.Close()
                iwkStream = Nothing
            End If
            If iwkResponse IsNot Nothing Then
                iwkResponse.Close()
                iwkResponse = Nothing
            End If
        End Try

    End Function

End Class
