' Client for a server that is driven by HTTP POST requests carrying command headers, with wrappers
' that retry failed sends, uploads and downloads. Either constructor fills Settings, runs
' Configure and then Prepare, so the object is ready before any send. SendData posts one request
' and reads the reply's F-prefixed headers into private fields, which the read-only properties
' expose. SendWithRetry, UploadFile and DownloadFile each call a worker in a loop and use
' ClassifyRetry to decide whether another attempt follows. GetErrorMessage and StatusText turn
' server codes into Japanese text for logs and message boxes.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Net

Partial Public Class HttpFileClient
    Inherits ClientBase


    Public Structure ResponseData
        Public Number As Integer
        Public Text As String
        Public Extra As String
        Public Note As String
        Public Lines() As String
    End Structure

    ''' <summary>
    ''' Names of the custom request headers that SendData adds to every POST, next to the standard
    ''' form content type.
    ''' </summary>
    Private Const CMD_NO As String = "Cmd-No"
    Private Const FUNC_NO As String = "Funcno"
    Private Const USER_RANK As String = "Rank"
    Private Const F_VERSION As String = "Fversion"
    Private Const LOGINID As String = "Login-Id"
    Private Const LOGINPW As String = "Login-Pw"
    Private Const FILENO As String = "Ud-File"
    Private Const BKNO As String = "Bkno"
    Private Const CONTENT_TYPE As String = ""
    ''' <summary>
    ''' Values of the Fstatus header that StatusText recognises; any other value is reported as
    ''' undecided (未定).
    ''' </summary>
    Public Const InquiryCode As String = "01" ''問い合わせ
    Public Const FailureCode As String = "11" ''失敗
    Public Const InvalidCode As String = "12" ''不正


    ''' <summary>
    ''' Names of the response headers that SendData picks out of each reply; it compares them in
    ''' upper case, so the server's casing does not matter.
    ''' </summary>
    Private Const FC_ACTION As String = "Fcommand"
    Private Const FC_STATUS As String = "Fstatus"
    Private Const FC_ERROR_CODE As String = "Ferrcode"
    Private Const FC_ANSDATA As String = "Fans"
    Private Const FC_ATC As String = "Fatc"
    Private Const FC_SDATE As String = "Fsdate"

    Private Const FC_RESERV As String = "Fux"

    ''' <summary>
    ''' These fields hold the trimmed header values of the latest SendData reply. SendData clears
    ''' all of them to empty at its start, so a header absent from a reply reads back as empty
    ''' rather than as the previous value.
    ''' </summary>
    Private CStrFcommand As String = ""   '受信データ.ヘッダー.Fcommand

    Private CStrFstatus As String = ""    '送・受信データ.ヘッダー.Fstatus


    Private CStrFerrcode As String = ""   '受信データ.ヘッダー.Ferrcode
    Private CStrFans As String = ""   '受信データ.ヘッダー.Fans
    Private CStrFatc As String = ""   '受信データ.ヘッダー.Fatc
    Private CStrFsdate As String = ""   '受信データ.ヘッダー.fsdate
    Private CStrFuxs As String = ""   '受信データ.ヘッダー.Fux


    ''' <summary>
    ''' Builds the client from a prepared settings object and copies its proxy mode, size limit,
    ''' timeout and retry values into this instance before Configure and Prepare run.
    ''' </summary>
    Public Sub New(ByVal conSettings As ClientSettings,
                   Optional ByVal logFolder As String = "",
                   Optional ByVal workFolder As String = "",
                   Optional ByVal logFileName As String = "",
                   Optional ByVal traceOn As Boolean = False)

        Dim result As Integer = 0
        LastMessage = ""
        ' When conSettings is Nothing, Settings keeps whatever the base class already holds, and
        ' Settings.LoginId is still read further down.
        If Not IsNothing(conSettings) Then
            Settings = conSettings
            ProxyMode = conSettings.ProxyMode
            FileSizeMax = conSettings.FileSizeMax
            ReadTimeout = conSettings.ReadTimeout
            RetryMax = conSettings.RetryMax
            RetryWait = conSettings.RetryWait
        End If
        ' The marked secret text is decrypted with CodecKey only when it is non-blank after
        ' trimming; a blank value leaves PlainSecret untouched.
        If SecretText.Trim() <> "" Then
            PlainSecret = TextCipher.DecryptMarked(SecretText.Trim(), CodecKey)
        End If
        ' Configure sets up the log and work folders before Prepare runs, so logging is available
        ' during preparation.
        Configure(logFolder, workFolder, logFileName, traceOn)
        UserId = Settings.LoginId
        UserPassword = Settings.LoginPassword
        result = Prepare()
    End Sub

    ''' <summary>
    ''' Builds the client from individual connection values. The proxy type defaults to 1, which
    ''' SendData treats as using the system proxy with the default network credentials.
    ''' </summary>
    Public Sub New(ByVal url As String,
                   Optional ByVal user As String = "",
                   Optional ByVal password As String = "",
                   Optional ByVal proxyAddress As String = "",
                   Optional ByVal proxyType As Integer = 1,
                   Optional ByVal proxyUser As String = "",
                   Optional ByVal proxyPassword As String = "",
                   Optional ByVal proxyBypass As String() = Nothing,
                   Optional ByVal logFolder As String = "",
                   Optional ByVal workFolder As String = "",
                   Optional ByVal logFileName As String = "",
                   Optional ByVal traceOn As Boolean = False)

        Dim result As Integer = 0
        LastMessage = ""
        ' Settings is reset first so that fields not covered by these parameters start from their
        ' initial values rather than from earlier data.
        InitializeSettings(Settings)
        Settings.ServiceUrl = url
        Settings.Username = user
        Settings.Password = password
        Settings.ProxyMode = proxyType
        Settings.ProxyAddress = proxyAddress
        Settings.ProxyUsername = proxyUser
        Settings.ProxyPassword = proxyPassword
        ' A bypass list is stored only when one is given; SendData builds a proxy with a bypass
        ' list only when this value is not Nothing.
        If Not IsNothing(proxyBypass) Then
            Settings.ProxyBypass = proxyBypass
        Else
            Settings.ProxyBypass = Nothing
        End If
        ' Same decryption step as the other constructor; it runs before Configure and Prepare in
        ' both.
        If SecretText.Trim() <> "" Then
            PlainSecret = TextCipher.DecryptMarked(SecretText.Trim(), CodecKey)
        End If
        ' Prepare runs last, after every Settings field it could read has been assigned.
        Configure(logFolder, workFolder, logFileName, traceOn)
        result = Prepare()
    End Sub


    ''' <summary>
    ''' プロパティ( Fcommand )
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Command() As String
        Get
            Return CStrFcommand
        End Get
    End Property

    ''' <summary>
    ''' プロパティ( Ferrcode )
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ErrorCode() As String
        Get
            Return CStrFerrcode
        End Get
    End Property

    ''' <summary>
    ''' プロパティ( Fstatus )
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Status() As String
        Get
            Return CStrFstatus
        End Get
    End Property

    ''' <summary>
    ''' プロパティ( Fans )
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Answer() As String
        Get
            Return CStrFans
        End Get
    End Property

    ''' <summary>
    ''' プロパティ( Fatc )
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Atc() As String
        Get
            Return CStrFatc
        End Get
    End Property

    ''' <summary>
    ''' プロパティ( Fsdate )
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property StartDate() As String
        Get
            Return CStrFsdate
        End Get
    End Property

    ''' <summary>
    ''' Trimmed value of the Fux header from the latest SendData reply, or empty if the reply had
    ''' none.
    ''' </summary>
    Public ReadOnly Property Ux() As String
        Get
            Return CStrFuxs
        End Get
    End Property


    ''' <summary>
    ''' 送信結果の Status の 説明
    ''' </summary>
    ''' <param name="events"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function StatusText(ByVal events As String) As String

        ' Leading and trailing blanks are ignored, so " 11 " maps to 失敗 just as "11" does.
        events = events.Trim
        Select Case events
            Case InquiryCode
                Return "問合"

            Case FailureCode
                Return "失敗"

            Case InvalidCode
                Return "不正"

            Case Else
                Return "未定"

        End Select

    End Function

    ''' <summary>
    ''' エラーメッセージを返す
    ''' </summary>
    ''' <param name="events">エラーコード</param>
    ''' <param name="delcode">エラーコード付加</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetErrorMessage(ByVal events As String,
                                  Optional ByVal delcode As Boolean = False) As String

        ' Fixed 31-row table that pairs each error code in column 0 with its message in column 1.
        ' It is rebuilt on every call and searched from the top.
        Dim msg(,) As String
        Dim i As Integer

        Dim work(30, 1) As String
        '
        work(0, 0) = "-99999" : work(0, 1) = "通信前 エラー"

        work(1, 0) = "UR00003" : work(1, 1) = "ログフォルダ作成失敗"
        work(2, 0) = "UR00004" : work(2, 1) = "作業フォルダ作成失敗"
        work(3, 0) = "UR00006" : work(3, 1) = "ログイン認証失敗"
        work(4, 0) = "UR01001" : work(4, 1) = "ランク４の認証なのに、読み出し元のexeがランク３でない"
        work(5, 0) = "UR02001" : work(5, 1) = "ランク２の認証なのに、読み出し元のexeがランク１、２でない"
        work(6, 0) = "UR00099" : work(6, 1) = "コマンド番号が不正。"
        work(7, 0) = "UR91001" : work(7, 1) = "ファイル名シフト 一番古いファイルを削除"
        work(8, 0) = "UR91002" : work(8, 1) = "ファイル名シフト(古い順)失敗"
        work(9, 0) = "UR91003" : work(9, 1) = "ファイル名シフト(現在のファイル)失敗"

        work(10, 0) = "FC00003" : work(10, 1) = "ログフォルダ作成失敗"
        work(11, 0) = "FC00004" : work(11, 1) = "作業フォルダ作成失敗"
        work(12, 0) = "FC00006" : work(12, 1) = "ログイン認証失敗"
        work(13, 0) = "FC00099" : work(13, 1) = "コマンド番号が不正。"
        work(14, 0) = "FC01001" : work(14, 1) = "判定ファイル(fip_permission.txt)読み込み失敗"
        work(15, 0) = "FC10101" : work(15, 1) = "フォルダ作成失敗"
        work(16, 0) = "FC10011" : work(16, 1) = "アップロードされたファイルは、php.ini の upload_max_filesize ディレクティブの値を超えています。"
        work(17, 0) = "FC10012" : work(17, 1) = "アップロードされたファイルは、HTML フォームで指定された MAX_FILE_SIZE を超えています。 "
        work(18, 0) = "FC10013" : work(18, 1) = "アップロードされたファイルは一部のみしかアップロードされていません。"
        work(19, 0) = "FC10014" : work(19, 1) = "ファイルはアップロードされませんでした。"
        work(20, 0) = "FC10016" : work(20, 1) = "テンポラリフォルダがありません。PHP 4.3.10 と PHP 5.0.3 で導入されました。"
        work(21, 0) = "FC10017" : work(21, 1) = "ディスクへの書き込みに失敗しました。PHP 5.1.0 で導入されました。"
        work(22, 0) = "FC10018" : work(22, 1) = "PHP の拡張モジュールがファイルのアップロードを中止しました。 どの拡張モジュールがファイルアップロードを中止させたのかを突き止めることはできません。"
        work(23, 0) = "FC11001" : work(23, 1) = "ファイルが存在しない。"
        work(24, 0) = "FC11002" : work(24, 1) = "ダウンロードファイルをオープン出来ない。"
        work(25, 0) = "FC11003" : work(25, 1) = "ファイルサイズがゼロ。（空）"
        work(26, 0) = "FC91001" : work(26, 1) = "ファイル名シフト 一番古いファイルを削除"
        work(27, 0) = "FC91002" : work(27, 1) = "ファイル名シフト(古い順)失敗"
        work(28, 0) = "FC91003" : work(28, 1) = "ファイル名シフト(現在のファイル)失敗"
        ' The last two rows are blank, so a code that is empty after trimming matches row 29 and
        ' returns an empty message, or ":" when delcode is True.
        work(29, 0) = "" : work(29, 1) = ""
        work(30, 0) = "" : work(30, 1) = ""

        msg = work


        ' The code is trimmed before comparison, so a padded header value such as "FC11003 " still
        ' finds its row.
        events = events.Trim

        ' Linear search for an exact match. For example, "FC11003" with delcode True returns
        ' "FC11003:ファイルサイズがゼロ。（空）", while with delcode False it returns only the message text.
        For i = 0 To msg.GetLength(0) - 1
            If msg(i, 0) = events Then

                If delcode = False Then
                    Return msg(i, 1)
                Else
                    Return msg(i, 0) & ":" & msg(i, 1)
                End If

            End If
        Next i

        ' Unknown codes are echoed back with a fixed suffix, for example "X1:Error Message not
        ' Found", so the caller always receives some text.
        Return events & ":Error Message not Found"

    End Function


    ''' <summary>
    ''' データ送信(リトライあり)
    ''' </summary>
    ''' <param name="argCmd"></param>
    ''' <param name="Frdata"></param>
    ''' <param name="Frecdata"></param>
    ''' <param name="FintLevel"></param>
    ''' <param name="errCode"></param>
    ''' <param name="tsize"></param>
    ''' <param name="Rank"></param>
    ''' <param name="Fversion"></param>
    ''' <param name="FuncNo"></param>
    ''' <param name="WKLabel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SendWithRetry(ByVal argCmd As String,
                               ByVal Frdata As String,
                               ByRef Frecdata As String,
                               ByRef FintLevel As Integer,
                               ByRef errCode As String,
                               Optional ByRef tsize As Integer = 0,
                               Optional ByVal Rank As Integer = 0,
                               Optional ByVal Fversion As String = "",
                               Optional ByVal FuncNo As String = "",
                               Optional ByRef WKLabel As Label = Nothing
                               ) As Integer

        Dim regBaseCode, rtnExec As Integer
        Dim errMessage As String
        Dim retry As Integer
        Dim isError As Boolean = True
        Dim reCon As Boolean = True

        errMessage = ""
        rtnExec = 0
        retry = 0
        regBaseCode = 0

        isError = True
        ' Makes at most RetryMax attempts. When RetryMax is zero or less the body never runs, and
        ' the function returns the initial 0.
        For cnt As Integer = 0 To RetryMax - 1
            If reCon Then
                '''''運送屋関数
                rtnExec = SendData(argCmd, Frdata, Frecdata,
                                    FintLevel, errCode,
                                    tsize, Rank, Fversion, FuncNo)
            End If
            ' Any non-negative result ends the loop. This covers SendData's 1 on success and also
            ' a 0 returned when the reply's status header was missing or parsed as zero.
            If rtnExec >= 0 Then
                isError = False
                Exit For
            End If
            ' HTTP 401 and proxy 407 replies, and the login-failure code UR00006, end the loop at
            ' once, because repeating the same credentials would fail the same way.
            If rtnExec = -401 Or rtnExec = -407 Then
                WriteLog("★プロトコルエラー  cnt=" & cnt + 1 & "  :rtExec=" & rtnExec & "  :ErrCode=" & errCode & "  :Re_loginFG=" & reCon)
                isError = True
                Exit For
            ElseIf errCode = "UR00006" Then
                WriteLog("★ログイン認証エラー  cnt=" & cnt + 1 & "  :rtExec=" & rtnExec & "  :ErrCode=" & errCode & "  :Re_loginFG=" & reCon)
                isError = True
                Exit For
            End If

            ' The wait happens before ClassifyRetry is consulted, so even a result that will not
            ' be retried waits RetryWait before the loop exits. WaitWithMessagePump keeps the
            ' window responsive during the wait.
            Utilities.SetLabelText("再トライ  待機中。。", WKLabel)
            Utilities.WaitWithMessagePump(RetryWait)
            ' ClassifyRetry also trims errCode in place because it is passed by reference, so the
            ' caller's errCode comes back trimmed.
            retry = ClassifyRetry(rtnExec, errCode)

            ' Only -7 (request could not be sent) and -8 (reply could not be received) yield 1 and
            ' lead to another attempt. For example, with RetryMax 3 and three -8 results, SendData
            ' runs three times, RetryCount rises by 3, and -8 is returned.
            Select Case retry
                Case 2 : reCon = True
                Case 1 : reCon = True
                Case Else
                    '再トライ無：Reset
                    isError = True
                    GoTo Retry_Lbl
            End Select
            RetryCount += 1

            Utilities.SetLabelText("", WKLabel)
            WriteLog("★再トライ  Registration cnt=" & cnt + 1 & "  :rtExec=" & rtnExec & "  :ErrCode=" & errCode & "  :Re_loginFG=" & reCon)
        Next cnt
' Every exit path arrives here: success, fatal error, a result that is not retried, or running out
' of attempts.
Retry_Lbl:

        ' The box shows ErrorMessage as left by the last attempt, and only when ShowErrors is set
        ' and the final result is negative.
        If ShowErrors And rtnExec < 0 Then
            MessageBox.Show(ErrorMessage, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Utilities.SetLabelText("", WKLabel)

        Return rtnExec

    End Function


    ''' <summary>
    ''' データ送信
    ''' </summary>
    ''' <param name="argCmd"></param>
    ''' <param name="Frdata"></param>
    ''' <param name="Frecdata"></param>
    ''' <param name="FintLevel"></param>
    ''' <param name="errCode"></param>
    ''' <param name="tsize"></param>
    ''' <param name="Rank"></param>
    ''' <param name="Fversion"></param>
    ''' <param name="FuncNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SendData(ByVal argCmd As String,
                               ByVal Frdata As String,
                            ByRef Frecdata As String,
                            ByRef FintLevel As Integer,
                            ByRef errCode As String,
                            Optional ByRef tsize As Integer = 0,
                            Optional ByVal Rank As Integer = 0,
                            Optional ByVal Fversion As String = "",
                            Optional ByVal FuncNo As String = ""
                            ) As Integer

        Dim FWebreq As HttpWebRequest = Nothing
        Dim FWebres As HttpWebResponse = Nothing
        Dim FStream As IO.Stream = Nothing
        Dim FWebProxy As System.Net.WebProxy = Nothing

        Dim Sys As New ProgressForm

        Dim start As Integer = 0
        Dim i As Integer

        ' The output parameters start as failure values: FintLevel -8, errCode "-99999" (the
        ' pre-communication error) and tsize 0. They keep these values if the request cannot be
        ' sent.
        FintLevel = -8  ''リターンコード
        errCode = ""  'エラーコード
        tsize = 0

        '処理時間計測開始
        start = System.Environment.TickCount And Int32.MaxValue

        '
        errCode = "-99999" '異常終了
        ' Every per-request text field and header cache is cleared here, so a failure part-way
        ' through never leaves values from an earlier reply.
        ResponseHeaders = ""
        ReceivedData = "" '受信電文
        RequestHeaders = ""
        ''リクエストデータ
        CStrFcommand = ""  'FTPコマンド
        CStrFstatus = ""   'リクエストステータス(予約)
        CStrFerrcode = ""  'リクエストエラーコード(予約)
        CStrFans = ""      'リクエスト(予約)
        CStrFatc = ""      '実行日時(予約)
        CStrFsdate = ""
        CStrFuxs = ""



        '送信データを設定---------------------------------------------
        Dim bufSend As Byte() = System.Text.Encoding.ASCII.GetBytes(Frdata)

        ' Frdata was encoded as ASCII, so any non-ASCII character is sent as '?'. The caller must
        ' supply an already form-encoded body. Any exception from here through writing the body
        ' returns -7.
        Try
            If TraceMode Then
                Sys.Show()
            End If


            Application.DoEvents()
            'HttpWebRequestの作成
            FWebreq = DirectCast(System.Net.WebRequest.Create(Settings.ServiceUrl),
                    System.Net.HttpWebRequest)

            ' Each request gets a fresh cookie container seeded with the cookies CookieJar holds
            ' for the service URL, so session cookies from earlier exchanges are sent again.
            FWebreq.CookieContainer = New CookieContainer()
            Dim reqStream As IO.Stream
            Dim cookies As CookieCollection =
                CookieJar.GetCookies(FWebreq.RequestUri)
            FWebreq.CookieContainer.Add(cookies)

            ' Server credentials are attached only when a user name is set; a blank user name
            ' sends no credentials at all.
            If Not Settings.Username.Trim = "" Then
                FWebreq.Credentials = New NetworkCredential(Settings.Username, Settings.Password)
            End If

            ' ProxyMode 0 means no proxy and 1 means the system proxy with the default network
            ' credentials. Any other value means the explicit address in Settings, which falls
            ' back to no proxy when that address is blank.
            Select Case ProxyMode    '
                Case 0 '無し
                    FWebreq.Proxy = Nothing
                Case 1 '自動判別
                    FWebreq.Proxy = WebRequest.GetSystemWebProxy
                    FWebreq.Proxy.Credentials = CredentialCache.DefaultNetworkCredentials
                Case Else
                    If Settings.ProxyAddress.Trim = "" Then
                        FWebreq.Proxy = Nothing
                    Else
                        ' With a bypass list the proxy is created with bypass-on-local set to
                        ' True, so local addresses and any listed pattern skip the proxy.
                        If Not (Settings.ProxyBypass Is Nothing) Then
                            FWebProxy = New System.Net.WebProxy(Settings.ProxyAddress, True, Settings.ProxyBypass)
                        Else
                            FWebProxy = New System.Net.WebProxy(Settings.ProxyAddress)
                        End If
                        FWebProxy.Credentials = New System.Net.NetworkCredential(Settings.ProxyUsername, Settings.ProxyPassword)
                        FWebreq.Proxy = FWebProxy
                    End If
            End Select

            'メソッドにPOSTを指定
            FWebreq.Method = "POST"
            'ContentTypeを"application/x-www-form-urlencoded"にする
            FWebreq.ContentType = "application/x-www-form-urlencoded"

            'ContentLengthを指定
            FWebreq.ContentLength = bufSend.Length

            ' Command, function number, rank and version go in custom headers with surrounding
            ' blanks trimmed; Rank is sent as its decimal text.
            FWebreq.Headers.Add(CMD_NO, argCmd.Trim())

            FWebreq.Headers.Add(FUNC_NO, FuncNo.Trim())

            FWebreq.Headers.Add(USER_RANK, Rank.ToString())       'ユーザーランク

            FWebreq.Headers.Add(F_VERSION, Fversion.Trim())

            ' The login ID and password travel as plain header values on every request.
            FWebreq.Headers.Add(LOGINID, Settings.LoginId)  'ログインID
            FWebreq.Headers.Add(LOGINPW, Settings.LoginPassword)  'ログインPASS

            ' The body length was already set in ContentLength, so the full buffer must be written
            ' in one go before the stream is closed.
            reqStream = FWebreq.GetRequestStream()
            reqStream.Write(bufSend, 0, bufSend.Length)
            reqStream.Close()

        Catch ex As Exception
            ' A failure while preparing or writing the request is logged and returns -7, which
            ' ClassifyRetry treats as retryable.
            ErrorMessage = "Http接続エラー   on PHPSend" & vbCrLf & vbCrLf & ex.Message
            WriteLog(ErrorMessage)
            Sys.Dispose()
            ReturnCode = -7
            Return -7
        End Try

        ' GetResponse throws WebException for non-success HTTP statuses, so the 401 and 407 cases
        ' are handled in the WebException branch below.
        Try
            'サーバーからの応答を受信するためのWebResponseを取得
            FWebres = DirectCast(FWebreq.GetResponse(), System.Net.HttpWebResponse)

            ' The cookies now in the container, after any the server set, are listed as numbered
            ' "name=value" lines into RequestHeaders. The names that are not ORIGMUID are also
            ' copied into a local collection.
            Dim remake1 As System.Net.CookieCollection = New CookieCollection()
            Dim cookies1 As CookieCollection =
                    FWebreq.CookieContainer.GetCookies(FWebreq.RequestUri)


            RequestHeaders = ""
            For i = 0 To cookies1.Count - 1
                RequestHeaders = RequestHeaders & CStr(i) & ":" & cookies1(i).Name & "=" & cookies1(i).Value & vbCrLf
                If cookies1(i).Name.ToUpper <> "ORIGMUID" Then
                    remake1.Add(New Cookie(cookies1(i).Name, cookies1(i).Value))
                End If
            Next

            FStream = FWebres.GetResponseStream()
            ' The body is decoded with ResponseEncoding instead of the ASCII used for the request.
            Dim sr As New StreamReader(FStream, ResponseEncoding)

            'レスポンスデータ受信
            ResponseHeaders = ""

            ' Each response header is appended to ResponseHeaders as "name:value". When a header
            ' name occurs more than once, the value met last in this loop is the one kept.
            For i = 0 To FWebres.Headers.Count - 1

                ResponseHeaders = ResponseHeaders & FWebres.Headers.Keys(i) & ":" & FWebres.Headers(i) & vbCrLf

                If FWebres.Headers.Keys(i).ToUpper = FC_ACTION.ToUpper Then
                    CStrFcommand = FWebres.Headers(i).Trim
                End If
                If FWebres.Headers.Keys(i).ToUpper = FC_STATUS.ToUpper Then
                    CStrFstatus = FWebres.Headers(i).Trim
                End If
                If FWebres.Headers.Keys(i).ToUpper = FC_ERROR_CODE.ToUpper Then
                    CStrFerrcode = FWebres.Headers(i).Trim
                End If
                If FWebres.Headers.Keys(i).ToUpper = FC_ANSDATA.ToUpper Then
                    CStrFans = FWebres.Headers(i).Trim
                End If
                If FWebres.Headers.Keys(i).ToUpper = FC_ATC.ToUpper Then
                    CStrFatc = FWebres.Headers(i).Trim
                End If
                If FWebres.Headers.Keys(i).ToUpper = FC_SDATE.ToUpper Then
                    CStrFsdate = FWebres.Headers(i).Trim
                End If
                If FWebres.Headers.Keys(i).ToUpper = FC_RESERV.ToUpper Then
                    CStrFuxs = FWebres.Headers(i).Trim
                End If
            Next

            ' A second trim follows the per-header trim, so the cached values never carry
            ' surrounding blanks.
            CStrFcommand = CStrFcommand.Trim
            CStrFstatus = CStrFstatus.Trim
            ' Val reads the leading number of Fstatus. For example, "01" gives 1, "12abc" gives
            ' 12, and an empty or missing header gives 0.
            FintLevel = CInt(Val(CStrFstatus))
            CStrFerrcode = CStrFerrcode.Trim
            errCode = CStrFerrcode.Trim
            CStrFans = CStrFans.Trim
            CStrFatc = CStrFatc.Trim
            CStrFsdate = CStrFsdate.Trim
            CStrFuxs = CStrFuxs.Trim

            '１）ＷＥＢサーバーから帰ってきた時点で、通信完了の判定
            Frecdata = sr.ReadToEnd()

            ' The body is kept in ReceivedData whatever the status is, and the failure message
            ' below also includes it.
            ReceivedData = Frecdata
            sr.Close()

            ' Only a positive status counts as success. A status of 0 or below becomes the return
            ' value, with the server's Ferrcode in errCode and its text from GetErrorMessage
            ' written to the log.
            If FintLevel > 0 Then
                ReturnCode = FintLevel
                errCode = ""
            Else
                ErrorMessage = "<< PHPSend  エラー>>    on PHPSend" & vbCrLf & vbCrLf &
                    "データの送信に失敗しました。" & vbCrLf & "ErrCode=" & errCode & "：" & GetErrorMessage(errCode, False) & vbCrLf & vbCrLf & Frecdata

                WriteLog(ErrorMessage)
                ReturnCode = FintLevel
                errCode = errCode
                Sys.Dispose()

                Return FintLevel
            End If

            ''ログ書き込み
            tsize = (System.Environment.TickCount And Int32.MaxValue) - start
            ' Elapsed milliseconds from two TickCount readings, each masked to be non-negative, go
            ' to tsize and to the access log. This happens only on success.
            WriteAccessLog(argCmd, tsize, "")

            Sys.Dispose()

            ' Success always returns 1, whatever positive status the server sent; that status is
            ' left in FintLevel and ReturnCode.
            Return 1
            '--------------------------------------------
        Catch wex As WebException
            Sys.Dispose()
            ' 407 and 401 replies map to -407 and -401, which the retry loops treat as fatal. The
            ' error response is closed here before returning.
            If wex.Status = System.Net.WebExceptionStatus.ProtocolError Then
                If CType(wex.Response, System.Net.HttpWebResponse).StatusCode =
                    System.Net.HttpStatusCode.ProxyAuthenticationRequired Then
                    ErrorMessage = wex.Message
                    wex.Response.Close()
                    Return -407
                ElseIf CType(wex.Response, System.Net.HttpWebResponse).StatusCode =
                    System.Net.HttpStatusCode.Unauthorized Then
                    ErrorMessage = wex.Message
                    wex.Response.Close()
                    Return -401
                End If
            End If

            ' Any other web failure returns -8, which is retried, and the error response is closed
            ' if one exists.
            ErrorMessage = wex.Message
            If wex.Response IsNot Nothing Then wex.Response.Close()
            Return -8

        Catch ex As Exception
            ' Non-web failures while reading the reply, such as stream or decoding errors, are
            ' logged and also return -8.
            ErrorMessage = "Http受信エラー   on PHPSend" & vbCrLf & vbCrLf & ex.Message
            WriteLog(ErrorMessage)
            ReturnCode = -8
            Sys.Dispose()
            Return -8

        Finally
            ' The response stream and response are closed on every path out of the receive block,
            ' including the early returns.
            If FStream IsNot Nothing Then
                FStream.Close()
                FStream = Nothing
            End If
            If FWebres IsNot Nothing Then
                FWebres.Close()
                FWebres = Nothing
            End If
        End Try
    End Function


    ''' <summary>
    ''' ファイルアップロード (リトライあり)
    ''' </summary>
    ''' <param name="argCmd"></param>
    ''' <param name="Frdata"></param>
    ''' <param name="Frecdata"></param>
    ''' <param name="errCode"></param>
    ''' <param name="WKLabel"></param>
    ''' <param name="tsize"></param>
    ''' <param name="Rank"></param>
    ''' <param name="FintLevel"></param>
    ''' <param name="FuncNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UploadFile(ByVal argCmd As String,
                               ByVal Frdata As String,
                               ByVal Frecdata As String,
                               ByRef errCode As String,
                               Optional ByRef WKLabel As Label = Nothing,
                               Optional ByVal tsize As Integer = 0,
                               Optional ByRef Rank As Integer = 0,
                               Optional ByVal FintLevel As Integer = 0,
                               Optional ByVal FuncNo As String = ""
                               ) As Integer

        Dim fInfo As System.IO.FileInfo
        Dim fileLen As Long
        Dim regBaseCode, rtnCmd As Integer
        Dim errMessage As String
        Dim retry As Integer
        Dim isError As Boolean = True
        Dim reCon As Boolean = True

        errMessage = ""
        rtnCmd = 0
        retry = 0
        regBaseCode = 0

        ' The source file must exist before any network traffic starts. A missing file returns -1
        ' at once, with no retry and no message box.
        If File.Exists(Frdata) = True Then

        Else
            ErrorMessage = "＜＜  エラー  ＞＞    on FileUpLoad" & vbCrLf &
                "アップロード元のファイルが存在していません。" & vbCrLf & vbCrLf &
                Frdata & vbCrLf & vbCrLf & vbCrLf

            WriteLog(ErrorMessage)
            Return -1

        End If

        ' The size limit is measured in units of 1000 bytes. For example, with FileSizeMax 2000, a
        ' 2,500,000-byte file gives 2500 and is rejected, while exactly 2,000,000 bytes gives 2000
        ' and is accepted.
        fInfo = New IO.FileInfo(Frdata)
        fileLen = fInfo.Length

        If fileLen / 1000 > FileSizeMax Then
            ErrorMessage = "アップロードするファイルのサイズが大きすぎます。" & vbCrLf & vbCrLf &
                "File  ＝" & Frdata & vbCrLf &
                "サイズ、" & Int(fileLen / 1000) & " Kb" & vbCrLf &
                "上限は、" & FileSizeMax & "  Kbです。"
            WriteLog(ErrorMessage)

            Return -1
        End If


        isError = True
        ' Same attempt loop and stop rules as SendWithRetry, with FileUpLoad doing each attempt.
        For cnt As Integer = 0 To RetryMax - 1
            If reCon Then
                '''''運送屋関数
                rtnCmd = FileUpLoad(argCmd, Frdata, Frecdata,
                    errCode, WKLabel, tsize, Rank, FintLevel, FuncNo)
            End If
            If rtnCmd >= 0 Then
                isError = False
                Exit For
            End If
            If rtnCmd = -401 Or rtnCmd = -407 Then
                WriteLog("★プロトコルエラー  cnt=" & cnt + 1 & "  :rtExec=" & rtnCmd & "  :ErrCode=" & errCode & "  :Re_loginFG=" & reCon)
                isError = True
                Exit For
            ElseIf errCode = "UR00006" Then
                WriteLog("★ログイン認証エラー  cnt=" & cnt + 1 & "  :rtExec=" & rtnCmd & "  :ErrCode=" & errCode & "  :Re_loginFG=" & reCon)
                isError = True
                Exit For
            End If

            Utilities.SetLabelText("再トライ  待機中。。", WKLabel)
            Utilities.WaitWithMessagePump(RetryWait)
            retry = ClassifyRetry(rtnCmd, errCode)
            Select Case retry
                Case 2 : reCon = True
                Case 1 : reCon = True
                Case Else
                    '再トライ無：Reset
                    isError = True
                    GoTo Retry_Lbl
            End Select
            RetryCount += 1

            Utilities.SetLabelText("", WKLabel)
            WriteLog("★再トライ FileUpLoad cnt=" & cnt + 1 & "  :rtExec=" & rtnCmd & "  :ErrCode=" & errCode & "  :Re_loginFG=" & reCon)
        Next cnt
Retry_Lbl:

        ' Only failures from the attempt loop reach this box; the two pre-checks above returned
        ' before it.
        If ShowErrors And rtnCmd < 0 Then
            MessageBox.Show(ErrorMessage, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Utilities.SetLabelText("", WKLabel)

        Return rtnCmd

    End Function


    ''' <summary>
    ''' ファイルダウンロード (リトライあり)
    ''' </summary>
    ''' <param name="argCmd"></param>
    ''' <param name="Frecdata"></param>
    ''' <param name="Frdata"></param>
    ''' <param name="errCode"></param>
    ''' <param name="WKLabel"></param>
    ''' <param name="tsize"></param>
    ''' <param name="Rank"></param>
    ''' <param name="FintLevel"></param>
    ''' <param name="FuncNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DownloadFile(ByVal argCmd As String,
                               ByVal Frecdata As String,
                               ByVal Frdata As String,
                               ByRef errCode As String,
                               Optional ByRef WKLabel As Label = Nothing,
                               Optional ByRef tsize As Long = 0,
                               Optional ByRef Rank As Integer = 0,
                               Optional ByVal FintLevel As Integer = 0,
                               Optional ByVal FuncNo As String = ""
                               ) As Integer

        Dim regBaseCode, rtnCmd As Integer
        Dim errMessage As String
        Dim retry As Integer
        Dim isError As Boolean = True
        Dim reCon As Boolean = True

        errMessage = ""
        rtnCmd = 0
        retry = 0
        regBaseCode = 0

        isError = True
        ' Same attempt loop as SendWithRetry, with FileDownLoad doing each attempt. There is no
        ' local pre-check, so the first attempt always runs when RetryMax is at least 1.
        For cnt As Integer = 0 To RetryMax - 1
            If reCon Then
                ' tsize is passed by reference as a Long, so whatever FileDownLoad stores in it
                ' reaches the caller.
                rtnCmd = FileDownLoad(argCmd, Frecdata, Frdata,
                                           errCode, WKLabel, tsize, Rank, FintLevel, FuncNo)
            End If
            If rtnCmd >= 0 Then
                isError = False
                Exit For
            End If
            If rtnCmd = -401 Or rtnCmd = -407 Then
                WriteLog("★プロトコルエラー  cnt=" & cnt + 1 & "  :rtExec=" & rtnCmd & "  :ErrCode=" & errCode & "  :Re_loginFG=" & reCon)
                isError = True
                Exit For
            ElseIf errCode = "UR00006" Then
                WriteLog("★ログイン認証エラー  cnt=" & cnt + 1 & "  :rtExec=" & rtnCmd & "  :ErrCode=" & errCode & "  :Re_loginFG=" & reCon)
                isError = True
                Exit For
            End If

            Utilities.SetLabelText("再トライ  待機中。。", WKLabel)
            Utilities.WaitWithMessagePump(RetryWait)
            retry = ClassifyRetry(rtnCmd, errCode)
            Select Case retry
                Case 2 : reCon = True
                Case 1 : reCon = True
                Case Else
                    '再トライ無：Reset
                    isError = True
                    GoTo Retry_Lbl
            End Select

            RetryCount += 1

            Utilities.SetLabelText("", WKLabel)
            WriteLog("★再トライ FileDownLoad cnt=" & cnt + 1 & "  :rtExec=" & rtnCmd & "  :ErrCode=" & errCode & "  :Re_loginFG=" & reCon)
        Next cnt
Retry_Lbl:

        If ShowErrors And rtnCmd < 0 Then
            MessageBox.Show(ErrorMessage, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Utilities.SetLabelText("", WKLabel)

        Return rtnCmd

    End Function


    ''' <summary>
    ''' リトライ回数の制御
    ''' </summary>
    ''' <param name="rtcode"></param>
    ''' <param name="bsecode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function ClassifyRetry(ByVal rtcode As Integer, ByRef bsecode As String) As Integer

        ' bsecode is trimmed in place through ByRef, which changes the caller's error-code
        ' variable as well.
        bsecode = bsecode.Trim


        ' The result depends only on rtcode: -8 and -7 give 1 (retry), and every other value,
        ' including -9, -1, -401 and -407, gives 0 (no retry).
        Select Case rtcode
            Case -9
                Return 0
            Case -8, -7
                Return 1
            Case Else
                Return 0

        End Select

    End Function


End Class
