' Moves files and reports between a local folder and a server-side PHP script through
' HttpFileClient. DownloadFile and UploadFile each transfer one file. EditPermissionFile chains a
' download, an edit in TextEditorForm and an upload of the IP permission list.
' DownloadAndConvertAccessLog downloads the access log and rewrites it as a Shift-JIS CSV whose
' rows include decrypted payload fields. Every request path first stores host, ID and password in
' cgiHost, cgiLoginId and cgiLoginPw, then calls SetPw_GetCGIEnt, which builds the client settings
' from those fields, so that order matters. Failures appear in message boxes and return values
' below 1.
Option Explicit On
Option Strict On

Module RemoteFileSync

    '-------------------------------------------------------------------------------
    '	メモ  :  サーバーのパスワードファイルを取得して　セットアップします
    '-------------------------------------------------------------------------------
    '--- CGI 用====================================================================
    Private Const CgiCmd01 As String = "FC01"
    Private Const CgiCmdUpload As String = "FC10"
    Private Const CgiCmdDownload As String = "FC11"
    Private Const CgiKey1 As String = "YOUR_CGI_KEY_1"
    Private Const CgiKey2 As String = "YOUR_CGI_KEY_2"
    ''' <summary>
    ''' Appended directly to cgiHost to form the service URL, so a host value needs its trailing
    ''' slash.
    ''' </summary>
    Private Const CgiScript As String = "fc_index.php"
    '--- サーバー上のファイル =====================================================
    Private Const PermissionFile As String = "fip_permission.txt" ' ファイル
    ''' <summary>
    ''' The log is requested from the server as log/faccess.log but read locally as locEnvPath &amp;
    ''' AccessLogFile.
    ''' </summary>
    Private Const LogFolder As String = "log/" ' アクセルログフオルダ
    Private Const AccessLogFile As String = "faccess.log" ' アクセルログファイル
    Private Const AccessCsvFile As String = "faccess.CSV" ' アクセスさくせいファイルCSV
    Private Const SysLogFile As String = "fsys.log" ' 	システムログファイル
    Private Const DefaultHost As String = "http://www.pwset-host.example/fcode_pwset/"
    ''' <summary>
    ''' Zero-based indexes into a log line split on colons: field 4 is the result code and field 5
    ''' the T or F judgement, and together they select each row's mark.
    ''' </summary>
    Private Const ResultColumn As Integer = 4
    Private Const JudgeColumn As Integer = 5
    ''' <summary>
    ''' Column 結果 receives the mark built for each row; the remaining columns come from the quoted
    ''' log fields and then the decrypted payload fields.
    ''' </summary>
    Private Const CsvHeader As String = "結果,日付,時刻,IPAddress,CMD,種別,判定,FileID,OP,ExeSN,IniSN,MacAddress,DomainName,ComputerName,Rank,Version,OS,Frame"

    Private cgiMember As String = "" ' CGIメンバー
    ''' <summary>
    ''' Shared with SetPw_GetCGIEnt; every path that builds settings overwrites all three first, so
    ''' this initial host is always replaced before a request.
    ''' </summary>
    Private cgiHost As String = "http://www.pwset-host.example/fcode_pwset/"
    Private cgiLoginId As String = ""
    Private cgiLoginPw As String = ""

    Private utilities As New AppUtilities

    Private cfo As New FileManager

    '-----------------------------------------------------------------------
    '	機能  :  パーミッション許可IP編集
    '	返値  :  0=正常終了
    '  　　  :  <>0=エラー
    '-----------------------------------------------------------------------
    Public Function EditPermissionFile(ByVal locEnvPath As String,
                                       ByVal inf_host As String,
                                       ByVal inf_basic_id As String,
                                       ByVal inf_basic_pw As String,
                                       Optional ByRef loading As Label = Nothing) As Integer

        Dim locFPth As String
        Dim locWin As TextEditorForm
        Dim locRet As Integer = 0

        ' DownloadFile shows its own message on failure, so a failed download produces two
        ' messages before -1 is returned.
        locRet = DownloadFile(locEnvPath, PermissionFile, inf_host.Trim, inf_basic_id.Trim, inf_basic_pw.Trim, loading)
        If locRet < 1 Then
            MessageBox.Show("IPAddress 許可ファイルの" & vbNewLine & vbNewLine &
                            "ダウンロードに失敗しました。", "",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If
        Dim locSt As String
        locSt = cfo.ReadTextSjis(locEnvPath & PermissionFile, "utf-8", Nothing)

        ' Converting CRLF to LF and then every LF to CRLF gives uniform CRLF without doubling
        ' pairs, e.g. a CRLF b LF c becomes a CRLF b CRLF c.
        locSt = locSt.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        '====
        locFPth = ""
        locWin = New TextEditorForm
        locWin.Title = "許可 IP 編集"
        locWin.Content = locSt
        ' The editor's text is read back from Content only when the dialog ends with Result 9.
        locWin.KeySuffix = "SetPw"
        locWin.DefaultWidth = 700
        locWin.DefaultHeight = 500
        locWin.HideNavigation = True

        '--- Display
        locWin.ShowDialog()
        ' Results 0 and 1 return 0 without writing the local file or contacting the server.
        If locWin.Result = 0 Then ' Cancel ボタン
            locWin.Dispose()
            Return 0
        ElseIf locWin.Result = 1 Then ' ×ボタン
            locWin.Dispose()
            Return 0
        ElseIf locWin.Result = 9 Then ' 許可IP 更新ボタン押下
            locFPth = locWin.Content
            locWin.Dispose()
        End If

        ' The edited text replaces the local copy first because UploadFile is given the file's
        ' path, not the string.
        cfo.WriteTextUtf8WithRetry(locEnvPath & PermissionFile, locFPth, False, False)

        '---- PW upload
        locRet = UploadFile(locEnvPath, PermissionFile, inf_host.Trim, inf_basic_id.Trim, inf_basic_pw.Trim, loading)
        If locRet < 1 Then
            MessageBox.Show("IPAddress 許可ファイルの" & vbNewLine & vbNewLine &
                            "アップロードに失敗しました。", "",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If

        ' Reaching here means UploadFile returned 1 or more, so callers see 0 for a cancelled
        ' edit, -1 for a failure and a positive count for a completed update.
        Return locRet
    End Function

    '-----------------------------------------------------------------------
    '	機能  :  サーバーアクセルログダウンロード
    '	返値  :  1=正常終了
    '  　　  :  -1=エラー
    '-----------------------------------------------------------------------
    Public Function DownloadAndConvertAccessLog(ByVal locSrvFPth As String,
                                                ByVal locExcelFPth As String,
                                                ByVal locEnvPath As String,
                                                ByVal inf_host As String,
                                                ByVal inf_basic_id As String,
                                                ByVal inf_basic_pw As String,
                                                Optional ByRef loading As Label = Nothing) As Integer

        Dim locIFpth As String
        Dim locLine, locWk As String

        Dim locRet As Integer

        Dim locOTxt As String

        Dim FRec As New Cipher.CipherState ' レコード

        Dim locArray() As String
        Dim locOArray() As String
        Dim locs1 As String

        Dim i As Integer

        Dim strExcelFil As String

        Dim oFso As System.IO.StreamReader = Nothing

        loading.Text = "AccessLog DownLoad .."

        locRet = DownloadFile(locEnvPath, LogFolder & AccessLogFile, inf_host.Trim, inf_basic_id.Trim, inf_basic_pw.Trim, loading) '1 
        If locRet < 1 Then
            MessageBox.Show("アクセルログの" & vbNewLine & vbNewLine &
                            "ダウンロードに失敗しました。", "",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            loading.Text = ""
            Return -1
        End If

        loading.Text = "AccessLog 解析準備。。"
        ' The trimmed locSrvFPth value keys the decryption of each line's last field and must be
        ' the key that field was encrypted with.
        Call Cipher.SetKey(FRec, locSrvFPth.Trim)

        loading.Text = "AccessLog 解析中。。"

        locIFpth = locEnvPath & AccessLogFile
        strExcelFil = locExcelFPth & AccessCsvFile
        locRet = 0
        locOTxt = ""
        locWk = ""
        ' RotateBackups runs before anything is written to strExcelFil; the header then goes out
        ' through the same call used for every row.
        cfo.RotateBackups(strExcelFil, 10)
        cfo.WriteTextSjisWithRetry(strExcelFil, CsvHeader, True, "shift_jis")

        Try

            oFso = New System.IO.StreamReader(locIFpth, System.Text.Encoding.GetEncoding("utf-8"))
            ' Peek returns -1 at end of stream; blank lines are skipped and not counted, so locRet
            ' now counts records rather than carrying a status.
            While (oFso.Peek() > -1)
                locOTxt = ""
                locLine = oFso.ReadLine

                If locLine.Trim = "" Then Continue While

                locRet += 1
                ' Every field but the last is quoted and comma-joined; the last is the encrypted
                ' payload. Fewer than five fields raise IndexOutOfRangeException in the mark test.
                ' Exactly five fields also fail unless the result is 12, because And evaluates
                ' both sides. The Catch turns this into -1, and rows already written are not
                ' removed.
                locArray = Split(locLine, ":")

                For i = 0 To locArray.Length - 2
                    locOTxt = locOTxt & Chr(34) & locArray(i) & Chr(34) & ","
                Next

                ' 結果
                locWk = ""
                ' Val compares numbers, so 12 and 012 both give ★, and 01 equals 1; result 1 gives
                ' ・ with T and ☆ with F, 11 gives ◆, and anything else gives two spaces. For
                ' example, a:b:c:d:01:F:x is marked ☆.
                If Val(locArray(ResultColumn)) = Val("12") Then
                    locWk = "★"
                ElseIf Val(locArray(ResultColumn)) = Val("01") And locArray(JudgeColumn).Trim = "T" Then
                    locWk = "・"
                ElseIf Val(locArray(ResultColumn)) = Val("01") And locArray(JudgeColumn).Trim = "F" Then
                    locWk = "☆"
                ElseIf Val(locArray(ResultColumn)) = Val("11") Then
                    locWk = "◆"
                Else
                    locWk = "  "
                End If

                ' The payload is split on the two-character separator ~! and all pieces but the
                ' last are quoted, so any text after the final ~! is dropped.
                locs1 = Cipher.DecryptionStr(FRec, locArray(locArray.Length - 1), False, False)
                locOArray = Split(locs1, "~!")
                For i = 0 To locOArray.Length - 2
                    locOTxt = locOTxt & Chr(34) & locOArray(i) & Chr(34) & ","
                Next

                ' The mark is placed first, and TrimSuffix is given the comma left after the last
                ' quoted field.
                locOTxt = locWk & "," & utilities.TrimSuffix(locOTxt, ",")

                cfo.WriteTextSjisWithRetry(strExcelFil, locOTxt, True, "shift_jis")
            End While
            oFso.Close()

        Catch ex As Exception
            If oFso IsNot Nothing Then oFso.Close()
            MessageBox.Show("Error on SetPw_AccessLogDownLoad" & vbNewLine & vbNewLine &
                            "アクセルログの解析に失敗しました。" & vbNewLine & vbNewLine & vbNewLine & ex.Message, "",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            loading.Text = ""
            Return -1
        End Try

        ' Only a CSV of fewer than 60000 records is started through the shell; a failure there is
        ' reported, but the function still succeeds.
        If locRet < 60000 Then
            '--- excel にセット
            loading.Text = "エクセル表示中。。。"

            Try
                System.Diagnostics.Process.Start(strExcelFil)
            Catch ex As Exception
                MessageBox.Show("結果表示エラー" & vbNewLine & "OutFile=" & strExcelFil & vbNewLine & vbNewLine & ex.Message, "",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        ' The output folder is started in every successful case and outside a Try, so an exception
        ' here reaches the caller.
        System.Diagnostics.Process.Start(locExcelFPth)

        '--- 終了
        loading.Text = ""
        Return 1

    End Function

    '-----------------------------------------------------------------------
    '	機能  :  サーバーから　ファイルダウンロード
    '	返値  :  1=正常終了
    '  　　  :  <0=エラー
    '-----------------------------------------------------------------------
    Public Function DownloadFile(ByVal locEnvPath As String,
                                 ByVal locTarFil As String,
                                 ByVal inf_host As String,
                                 ByVal inf_basic_id As String,
                                 ByVal inf_basic_pw As String,
                                 Optional ByRef loading As Label = Nothing) As Integer

        Dim locID, locerr_message As String
        Dim strEnvFil As String
        Dim locFileSize As Long
        Dim SrvUrl As String
        Dim loadLocalPC As Integer
        Dim locexec_file, locRturn As Integer
        Dim locCgiEnt As ClientBase.ClientSettings
        Dim clsCGI As HttpFileClient


        Dim locCnt As Integer = 0
        locRturn = 0
        locerr_message = ""
        loadLocalPC = 0
        locexec_file = AppStartup.AuthRank
        locID = AppStartup.ProductVersion
        ' A backslash is appended to the local folder, while locTarFil, which may hold a server
        ' subfolder such as log/, is passed as the server-side name.
        strEnvFil = locEnvPath & "\"
        locFileSize = 0
        SrvUrl = locTarFil
        '----
        cgiHost = inf_host.Trim  ' ホスト
        cgiLoginId = inf_basic_id.Trim ' ID、PW
        cgiLoginPw = inf_basic_pw.Trim

        loading.Text = "通信中。。"
        Call SetPw_GetCGIEnt(locCgiEnt)
        clsCGI = New HttpFileClient(locCgiEnt, "", "", "", False)
        locCnt = clsCGI.DownloadFile("FC11", strEnvFil, SrvUrl, locerr_message, loading, locFileSize, loadLocalPC, locexec_file, locID)
        ' Negative counts are shown with the client's error text and returned as they are; zero or
        ' any positive count is reported as 1.
        If locCnt < 0 Then
            MessageBox.Show("ダウンロードに失敗しました。" & vbNewLine & vbNewLine & "Status=" & locCnt & vbNewLine &
                            "ErrorCd=" & locerr_message & vbNewLine &
                            clsCGI.ErrorMessage, "",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            loading.Text = ""
            Return locCnt
        End If

        loading.Text = ""
        Return 1
    End Function

    '-----------------------------------------------------------------------
    '	機能  :  サーバーへ　ファイルアップロード
    '	返値  :  <0=エラー
    '-----------------------------------------------------------------------
    Public Function UploadFile(ByVal locEnvPath As String,
                               ByVal locTarFil As String,
                               ByVal inf_host As String,
                               ByVal inf_basic_id As String,
                               ByVal inf_basic_pw As String,
                               Optional ByRef loading As Label = Nothing) As Integer

        Dim locID, locerr_message As String
        Dim strEnvFil As String
        Dim locFileSize As Long
        Dim SrvUrl As String
        Dim SrvUpFpth As String
        Dim loadLocalPC As Integer
        Dim locexec_file, locRturn As Integer
        Dim locCgiEnt As ClientBase.ClientSettings
        Dim clsCGI As HttpFileClient


        Dim locCnt As Integer = 0
        locRturn = 0
        locerr_message = ""
        loadLocalPC = 0
        locexec_file = AppStartup.AuthRank
        locID = AppStartup.ProductVersion
        strEnvFil = locEnvPath & "\"
        locFileSize = 0
        SrvUrl = locTarFil
        SrvUpFpth = ""
        '----
        cgiHost = inf_host.Trim ' ホスト
        cgiLoginId = inf_basic_id.Trim ' ID、PW
        cgiLoginPw = inf_basic_pw.Trim

        loading.Text = "通信中。。"
        Call SetPw_GetCGIEnt(locCgiEnt)

        clsCGI = New HttpFileClient(locCgiEnt, "", "", "", False)
        locCnt = clsCGI.UploadFile("FC10", strEnvFil & locTarFil, locTarFil, locerr_message, loading, 0, loadLocalPC, locexec_file, locID)
        ' Negative counts are reported and returned; anything else is returned unchanged rather
        ' than mapped to 1 as DownloadFile does.
        If locCnt < 0 Then
            MessageBox.Show("アップロードに失敗しました。" & vbNewLine & vbNewLine & "Status=" & locCnt & vbNewLine &
                            "ErrorCd=" & locerr_message & vbNewLine &
                            clsCGI.ErrorMessage, "",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            loading.Text = ""
            Return locCnt
        End If

        Return locCnt
    End Function

    '-----------------------------------------------------------------------
    '	機能  :  パスワード設定ファイル取込の結果を送付元の CGI へ報告 (FC01)
    '	引数  :  part1=認証方式(0=行わない) part3=パスワード part4=URL
    '  　　  :  part5/part6=Basic ID/PW (送付元のインターネット認証設定)
    '	返値  :  1=正常終了 (認証を行わない時も 1)
    '  　　  :  <1=エラー
    '-----------------------------------------------------------------------
    Public Function SendReport(ByVal resultCode As String,
                               ByVal body As String,
                               ByVal part3 As String,
                               ByVal part1 As String,
                               ByVal part4 As String,
                               ByVal part5 As String,
                               ByVal part6 As String,
                               ByRef loading As Label) As Integer

        ' The body is encrypted with the sender's password, as DownloadAndConvertAccessLog
        ' decrypts the last field of each log line. resultCode goes out as the Funcno header.
        Dim FRec As New Cipher.CipherState
        Dim locCgiEnt As ClientBase.ClientSettings
        Dim clsCGI As HttpFileClient
        Dim locRecv As String = ""
        Dim locLevel As Integer = 0
        Dim locerr_message As String = ""

        ' A Val of part1 below 1, as for 0 or non-numeric text, skips the request and reports
        ' success.
        If CInt(Val(part1)) < 1 Then Return 1 ' 認証を行わない

        ' part3 keys the cipher, and part4 to part6 overwrite the shared connection fields before
        ' SetPw_GetCGIEnt reads them.
        Call Cipher.SetKey(FRec, part3.Trim)
        cgiHost = part4.Trim ' ホスト
        cgiLoginId = part5.Trim ' ID、PW
        cgiLoginPw = part6.Trim

        Call SetPw_GetCGIEnt(locCgiEnt)
        clsCGI = New HttpFileClient(locCgiEnt, "", "", "", False)
        ' SendWithRetry's result is returned directly, so its codes become this function's;
        ' locRecv, locLevel and locerr_message are not read afterwards.
        Return clsCGI.SendWithRetry(CgiCmd01, Cipher.EncryptText(FRec, body), locRecv, locLevel, locerr_message,
                                    0, AppStartup.AuthRank, AppStartup.ProductVersion, resultCode, loading)
    End Function

    '-----------------------------------------------------------------------
    '	機能  :  Fcode Client 用のCGI パラメータ設定
    '-----------------------------------------------------------------------
    Private Sub SetPw_GetCGIEnt(ByRef locWcgiEnt As ClientBase.ClientSettings)

        ' Initializing first means any field not assigned below keeps its initialized value; the
        ' module fields must already hold the target server.
        ClientBase.InitializeSettings(locWcgiEnt)
        ' Plain concatenation: a host ending in /fcode_pwset/ yields /fcode_pwset/fc_index.php.
        locWcgiEnt.ServiceUrl = cgiHost & CgiScript
        locWcgiEnt.ProxyMode = 0
        locWcgiEnt.LoginId = cgiLoginId ' ログインID
        locWcgiEnt.LoginPassword = cgiLoginPw 'ログインPW

        locWcgiEnt.FtpHost = ""
        locWcgiEnt.FtpId = ""
        locWcgiEnt.FtpPw = ""
        locWcgiEnt.ExtraParams = New String() {}

        ' These keys and numeric modes are fixed and identical for every request from this module.
        locWcgiEnt.Key1 = CgiKey1
        locWcgiEnt.Key2 = CgiKey2
        locWcgiEnt.FileKeyMode = 1 ' ifile_keymode = 1
        locWcgiEnt.SerialNo = 5000 ' iserialno = 5000
        locWcgiEnt.XpcExecMode = 1 ' ixpc_execmode = 1
        locWcgiEnt.CompFlg = 3 ' icompflg = 3
        locWcgiEnt.IntegLevel = 0 ' pnkaku10_02_integlevel = 0

    End Sub

End Module
