''' <summary>
''' Opens help for a selected menu key by loading a key=URL index and launching the mapped file or
''' web address as a process. DisplayHelp drives everything: on its first use it calls
''' InitializeIndex, which tries the index next to the base URL (a local folder if the URL contains
''' a backslash, otherwise a web download through GetTextFile) and then the application's startup
''' folder, filling the shared _entries array through SplitIndexFile. BuildHelpUrl then looks the
''' key up with FindUrlForKey, joins it to the base and resolves ".." segments before DisplayHelp
''' starts the result. _isEnabled and _isInitialized are shared by all of these: any step that
''' clears _isEnabled makes later lookups return empty until Configure runs again.
''' </summary>
Public Class HelpIndex

#Region "Help Index コンストラクタ"

    Private _utilities As New AppUtilities
    Private _fileManager As New FileManager
    Private _downloader As New FileDownloader
    ''' <summary>
    ''' One parsed index line: the first three "="-separated columns, trimmed, with Extra left empty
    ''' when the line has only two.
    ''' </summary>
    Public Structure HelpIndexEntry
        Dim Key As String
        Dim Url As String
        Dim Extra As String
    End Structure
    ''' <summary>
    ''' Every argument is handed to Configure, so defaults give an enabled object with an empty base
    ''' URL.
    ''' </summary>
    Public Sub New(Optional ByVal baseUrl As String = "",
                   Optional ByRef accessMode As Integer = 1,
                   Optional ByVal proxyServer As String = "",
                   Optional ByVal proxyPort As String = "",
                   Optional ByVal proxyUser As String = "",
                   Optional ByVal proxyPassword As String = ""
                   )
        Configure(baseUrl, accessMode, proxyServer, proxyPort, proxyUser, proxyPassword)
    End Sub
    Public Sub Configure(ByVal baseUrl As String, Optional ByRef accessMode As Integer = 1,
                   Optional ByVal proxyServer As String = "",
                   Optional ByVal proxyPort As String = "",
                   Optional ByVal proxyUser As String = "",
                   Optional ByVal proxyPassword As String = ""
                   )

        ' A negative access mode disables help entirely, so DisplayHelp refuses without touching
        ' the network.
        If accessMode >= 0 Then
            _isEnabled = True
        Else
            _isEnabled = False
        End If

        ' Any reconfiguration forces the index to be read again on the next DisplayHelp call.
        _isInitialized = False

        ' A blank or whitespace base URL keeps the current one, which lets GetTextFile call
        ' Configure("") to change only the proxy settings.
        If baseUrl.Trim <> "" Then
            _baseUrl = baseUrl.Trim
        End If

        _accessMode = accessMode

        _proxyServer = proxyServer
        _proxyPort = proxyPort
        _proxyUser = proxyUser
        _proxyPassword = proxyPassword
    End Sub
#End Region

#Region "Help Index(小メニュー)の表示"
    '-------------------------------------------------------------------------------
    '   小メニュー一覧から、該当するHelpを開く
    '-------------------------------------------------------------------------------
    '   引数：key           -I  小メニュー一覧から、１つ選択して渡す
    '       ：statusLabel   -I(OPTIONAL)進行状況を表示するラベル
    '       ：message       -O(OPTIONAL)(呼出元で出力メッセージを持つ場合に設定）
    '   戻値：-1=例外エラー
    '          0=初期処理失敗
    '          1=成功
    '-------------------------------------------------------------------------------
    Public Function DisplayHelp(ByVal key As String,
                         Optional ByRef statusLabel As Label = Nothing,
                        Optional ByRef message As Object = Nothing
                        ) As Integer
        Dim qp_msg As Object = ""
        Dim work_msg As String
        Dim msg As String = ""
        Dim iRtn As Integer
        Dim cmd As String
        Dim PathFile As String
        AppStartup.Log.Write(0, "ヘルプ 作業開始  " & key)

        ' When the caller passed a message object the text is handed back instead of shown, and
        ' the same rule applies to the other error paths below.
        If _isEnabled = False Then
            msg = "現在、インターネットにアクセスして、" & vbCrLf _
                  & "ヘルプを表示出来ません。"
            If IsNothing(message) = False Then
                message = msg
            Else
                MessageBox.Show(msg, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return 0
        End If

        _utilities.SetLabelText("ヘルプ 表示中。。", statusLabel)

        Dim rtn As Integer = 0
        ' The index is loaded lazily, once per configuration, on the first help request.
        If _isInitialized = False Then

            _utilities.SetLabelText("ヘルプ 初期化中。index 読み込み中", statusLabel)
            AppStartup.Log.Write(0, "")
            rtn = InitializeIndex(_baseUrl, qp_msg)
            If rtn > 0 Then
                _isInitialized = True
            Else
                ' Marking a failed load as initialized while disabling help means later calls stop
                ' at the check above instead of retrying, until Configure is called.
                _isInitialized = True
                _isEnabled = False
                _utilities.SetLabelText("ヘルプ 初期化失敗" & vbCrLf & qp_msg, statusLabel)
                AppStartup.Log.Write(3, "ヘルプ 初期化エラー(DispHelpIndex)  ヘルプ 初期化失敗" & vbCrLf & qp_msg)
                Return 0
            End If
        End If

        AppStartup.Log.Write(0, "")
        _utilities.SetLabelText("ヘルプ URL準備", statusLabel)
        ' An empty result covers a disabled object, a blank base URL, an unknown key and a web
        ' path that leaves the base host.
        work_msg = BuildHelpUrl(key)

        If work_msg.Trim = "" Then
            msg = "現在、ヘルプは表示できません。" & vbCrLf & vbCrLf _
                  & "Kye= " & key & vbCrLf _
                  & "URL= " & work_msg
            AppStartup.Log.Write(3, "ヘルプ 表示エラー(DispHelpIndex)  " & msg)
            If IsNothing(message) = False Then
                message = msg
            Else

                MessageBox.Show(msg, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            _utilities.SetLabelText("", statusLabel)
            Return 0
        End If

        Try
            AppStartup.Log.Write(0, "")
            _utilities.SetLabelText("ヘルプ 表示中。Process.Start", statusLabel)
            work_msg = work_msg.Trim
            ' A "#" splits the target into a program and its argument, for example
            ' "C:\help\a.exe#x" starts "C:\help\a.exe" with the argument "#x"; note that a web URL
            ' with a fragment also takes this branch.
            If work_msg.IndexOf("#") < 0 Then

                ' インターネットExplorerで表示の場合
                If work_msg.IndexOf("\") >= 0 Then
                    ' Paths containing a backslash are wrapped in double quotes so spaces in
                    ' folder names stay part of one path.
                    work_msg = Chr(34) & work_msg & Chr(34)

                End If
                Process.Start(work_msg.Trim)

            Else
                ' ヘルプファイル指定(#より前をファイル、#以降を引数として渡す)
                PathFile = _utilities.TextBeforeFirst(work_msg, "#")

                ' The text after the first "#" loses the "#", so it is put back when building the
                ' argument below.
                cmd = _utilities.TextAfterFirst(work_msg, "#")

                If PathFile.IndexOf("\") >= 0 Then
                    PathFile = Chr(34) & PathFile & Chr(34)

                End If
                Process.Start(PathFile, "#" & cmd)
            End If

            AppStartup.Log.Write(0, "")
            ' cNML is 1, the documented success value.
            iRtn = cNML
        Catch ex As Exception
            MessageBox.Show("Error on ClsHttpHelpIndex.DispHelpIndex" & vbCrLf & vbCrLf _
                            & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            AppStartup.Log.Write(3, "ヘルプ 作業例外エラー(DispHelpIndex)  " & ex.Message)
            _utilities.SetLabelText("", statusLabel)
            ' Exceptions are reported with a message box whether or not the caller supplied a
            ' message object.
            iRtn = -1
        End Try

        Return iRtn
    End Function
#End Region

#Region "Help Index の関数群(非公開）"

#Region "処理群"

    '----------------------------------------------------------
    '   Webサーバーからファイルを取得し、Help Index ファイルか確認する
    '   戻値= -1:エラー
    '          1:取得成功
    '----------------------------------------------------------
    Public Function GetTextFile(ByVal url As String, ByVal localFile As String,
                                Optional ByRef message As Object = Nothing
                                ) As Integer
        ' Returns 1 only when a file was fetched, with the marker check applying to the first
        ' download but not to the retry after proxy settings are edited; every failure path except
        ' the exception handler also clears _isEnabled.
        Dim downloadMsg As Object = ""
        Dim result As Integer = 0
        Dim configResult As Integer = 0
        Dim msg As String = ""

        Try
            IO.File.Delete(localFile)   ' 404 でも result は 1 なので、前回の取得ファイルを残さない
            ' A non-negative result means the request completed, and -407 is handled as a
            ' proxy-authentication request; any other negative value falls through to the generic
            ' failure at the end.
            result = _downloader.DownloadViaRequest(url, localFile, downloadMsg, _accessMode, _proxyServer, _proxyPort, _proxyUser, _proxyPassword)
            If result >= 0 Then
                ' The marker proves the download is the help index rather than an error page
                ' served with a success status.
                If HasIndexMarker(localFile) Then
                    AppStartup.Log.Write(0, "")
                    _isEnabled = True
                    Return 1
                End If
                msg = "Error on ClsHttpHelpIndex.GetTextFile03" & vbCrLf & vbCrLf & "Help Index File 取得失敗"
                If IsNothing(message) Then
                    MessageBox.Show(msg, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    message = msg
                End If
                AppStartup.Log.Write(3, "エラー01(ClsHttpHelpIndex.GetTextFile)  " & msg)
                _isEnabled = False
                Return -1
            End If

            If result = -407 Then
                'プロキシ認証が必要な場合、設定を編集して再取得する
                configResult = HelpIndexConfig.EditHelpIndexSettings(_accessMode, _proxyServer, _proxyPort, _proxyUser, _proxyPassword)
                ' A result of -1 from the settings editor abandons the retry.
                If configResult = -1 Then
                    AppStartup.Log.Write(0, "")
                    _isEnabled = False
                    Return -1
                End If

                ' An access mode of -9 after editing is passed through Configure, which disables
                ' help and forces a later re-initialization.
                If _accessMode = -9 Then
                    Configure("", _accessMode, _proxyServer, _proxyPort, _proxyUser, _proxyPassword)
                    AppStartup.Log.Write(0, "")
                    _isEnabled = False
                    Return -1
                End If

                ' The retry uses whatever server, port, user and password values the fields now
                ' hold.
                result = _downloader.DownloadViaRequest(url, localFile, downloadMsg, _accessMode, _proxyServer, _proxyPort, _proxyUser, _proxyPassword)
                If result >= 0 Then
                    ' Configure with an empty URL keeps _baseUrl but resets _isInitialized;
                    ' DisplayHelp sets it to True again once InitializeIndex returns.
                    Configure("", _accessMode, _proxyServer, _proxyPort, _proxyUser, _proxyPassword)
                    AppStartup.Log.Write(0, "")
                    _isEnabled = True
                    Return 1
                End If

                ' After a failed retry the proxy settings are dropped back to access mode 1 with
                ' no proxy, so the next attempt does not reuse the rejected values.
                _accessMode = 1
                _proxyServer = ""
                _proxyPort = ""
                _proxyUser = ""
                _proxyPassword = ""
                Configure("", _accessMode, _proxyServer, _proxyPort, _proxyUser, _proxyPassword)
                AppStartup.Log.Write(3, "")
                _isEnabled = False
                Return -1
            End If

            AppStartup.Log.Write(3, "")
            _isEnabled = False
            Return -1
        Catch ex As Exception
            AppStartup.Log.Write(3, "ヘルプ 作業例外エラー(ClsHttpHelpIndex.GetTextFile99)  " & ex.Message)
            MessageBox.Show("Error on ClsHttpHelpIndex.GetTextFile99" & vbCrLf & vbCrLf & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function

    '   取得したファイルにHelp Index の識別文字列があるか確認する
    Private Function HasIndexMarker(ByVal localFile As String) As Boolean
        Dim pos As String
        Dim text As String
        ' The marker is searched in a Shift_JIS reading of the file, while SplitIndexFile reads
        ' the same file as UTF-8.
        text = _fileManager.ReadTextSjis(localFile, "shift_jis", "")
        pos = text.IndexOf(IndexMarker)
        If pos < 0 Then
            Return False
        End If
        Return True
    End Function

    '----------------------------------------------------------
    '   初回表示時のIndex初期化
    '   戻値= -1:エラー
    '         >0:処理行数
    '   引数
    '      I　webUrl  : WebサーバーURL
    '      O　message : エラーメッセージ
    '                ・helpindex.htm優先
    '                ・見つからない場合は、helpindex.txt を確認する
    Private Function InitializeIndex(ByVal webUrl As String,
                     Optional ByRef message As Object = Nothing
                     ) As Integer
        Dim rtn As Integer
        Dim msg As String = ""
        Dim pLocalFile As Object = ""

        ' A disabled object returns 0, which DisplayHelp treats as a failed load.
        If _isEnabled = False Then
            Return 0
        End If

        Try
            Dim pLocalFileTmp As String = ""
            Dim rRow As Integer = 0
            ' A backslash anywhere in the base URL selects local-folder mode; the web branch below
            ' never consults the local base folder.
            If _baseUrl.IndexOf("\") >= 0 Then
                'Local での実行環境の場合
                'helpindex.htmを取得
                pLocalFileTmp = _utilities.TrimSuffix(_baseUrl, "\") & IndexFileHtm
                ' IndexFileHtm starts with "/", so "C:\help\" becomes "C:\help" plus
                ' "/helpindex.htm" and the replace gives "C:\help\helpindex.htm".
                pLocalFileTmp = pLocalFileTmp.Replace("/", "\")
                rRow = LoadIndexFile(pLocalFileTmp, pLocalFile)
                If rRow > 0 Then
                    'localでReadに成功
                    AppStartup.Log.Write(0, "ClsHttpHelpIndex._Ini Local IndexFile(htm) 読込成功01  " & pLocalFileTmp)
                    rtn = rRow
                    Exit Try
                End If

                'Local に htm がない場合 helpindex.txt を読む
                pLocalFileTmp = _utilities.TrimSuffix(_baseUrl, "\") & IndexFileTxt
                pLocalFileTmp = pLocalFileTmp.Replace("/", "\")
                ' In local mode the .txt result is returned as it is, including 0 or -1, with no
                ' startup-folder fallback.
                rRow = LoadIndexFile(pLocalFileTmp)
                AppStartup.Log.Write(0, "ClsHttpHelpIndex._Ini Local IndexFile(txt) 読込成功02  " & pLocalFileTmp)
                rtn = rRow


            Else
                'Webサーバーから読み込み
                ' ヘルプの定義が記載されているファイルをWebサーバーから取得（htmlファイル）
                pLocalFileTmp = _utilities.TrimSuffix(_baseUrl, "/") & IndexFileHtm

                pLocalFileTmp = pLocalFileTmp.Replace("\", "/")

                ' Each successful download replaces _entries, so the later sources are tried only
                ' when this returns 0 or less.
                rRow = DownloadIndexFromWeb(pLocalFileTmp, message)
                If rRow > 0 Then
                    'WebでReadに成功
                    AppStartup.Log.Write(0, "ClsHttpHelpIndex._Ini Web IndexFile(htm) 読込成功11  " & pLocalFileTmp)
                    rtn = rRow
                    Exit Try
                End If

                pLocalFileTmp = _utilities.TrimSuffix(_baseUrl, "/") & IndexFileTxt
                pLocalFileTmp = pLocalFileTmp.Replace("\", "/")
                rRow = DownloadIndexFromWeb(pLocalFileTmp, message)
                If rRow > 0 Then
                    'WebでReadに成功
                    AppStartup.Log.Write(0, "ClsHttpHelpIndex._Ini Web IndexFile(txt) 読込成功12  " & pLocalFileTmp)
                    rtn = rRow
                    Exit Try
                End If

                '---------------------------------------------------------------------------
                'Web にアクセスできない場合　Startup folder のファイルを読む
                _isEnabled = (_accessMode >= 0)     ' 取得失敗で無効にされたので、Configure と同じ判定に戻す
                ' FindUrlForKey and BuildHelpUrl return empty while _isEnabled is False, so
                ' without the reset above entries loaded from the startup folder could never be
                ' used; StartupPath has no trailing separator, which the leading "/" of the file
                ' name supplies.
                pLocalFileTmp = Application.StartupPath & IndexFileHtm
                pLocalFileTmp = pLocalFileTmp.Replace("/", "\")
                rRow = LoadIndexFile(pLocalFileTmp, pLocalFile)
                If rRow > 0 Then
                    'localでReadに成功
                    AppStartup.Log.Write(0, "ClsHttpHelpIndex._Ini Local IndexFile(htm) 読込成功13  " & pLocalFileTmp)
                    rtn = rRow
                    Exit Try
                End If

                pLocalFileTmp = Application.StartupPath & IndexFileTxt
                pLocalFileTmp = pLocalFileTmp.Replace("/", "\")
                rRow = LoadIndexFile(pLocalFileTmp)
                If rRow > 0 Then
                    'localでReadに成功
                    AppStartup.Log.Write(0, "ClsHttpHelpIndex._Ini Local IndexFile(txt) 読込成功14  " & pLocalFileTmp)
                    rtn = rRow
                    Exit Try
                End If

                AppStartup.Log.Write(3, "ClsHttpHelpIndex._Ini Local IndexFile(txt) 読込失敗91  " & pLocalFileTmp)
                ' Reaching here means neither web nor startup-folder index produced a single
                ' entry.
                rtn = -1

            End If
        Catch ex As Exception
            msg = "Error on ClsHttpHelpIndex._Ini" & vbCrLf & vbCrLf & ex.Message
            AppStartup.Log.Write(3, msg)
            MessageBox.Show(msg, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            rtn = -1
        End Try


        Return rtn
    End Function
    ''' <summary>
    ''' Fixed download target shared by every web fetch, so each download overwrites the previous
    ''' one.
    ''' </summary>
    Private _tempFile As String = ""
    Public Property IsEnabled As Boolean
        Get
            Return _isEnabled

        End Get
        Set(value As Boolean)
            _isEnabled = value
        End Set
    End Property
    ''' <summary>
    ''' Starts True so a fresh object may try to load; Configure, GetTextFile and InitializeIndex
    ''' reset it.
    ''' </summary>
    Private _isEnabled As Boolean = True
    ''' <summary>
    ''' True once a load has been attempted for the current configuration, whether it succeeded or
    ''' not.
    ''' </summary>
    Private _isInitialized As Boolean = False

    Public Property BaseUrl As String
        Get
            Return _baseUrl

        End Get
        Set(value As String)
            _baseUrl = value
        End Set
    End Property
    ''' <summary>
    ''' BuildHelpUrl trims a trailing separator from this field in place, so the value read back
    ''' through BaseUrl can differ from what was set.
    ''' </summary>
    Private _baseUrl As String = ""

    ''' <summary>
    ''' Values of 0 or more enable help, and -9 also makes DownloadIndexFromWeb skip the network; 1
    ''' is the value restored after a failed proxy retry.
    ''' </summary>
    Private _accessMode As Integer = 1
    Private _proxyServer As String = ""
    Private _proxyPort As String = ""
    Private _proxyUser As String = ""
    Private _proxyPassword As String = ""


    '------------------------------------------------------------------------------------------------------
    '   Webファイルを下記形式のベース情報を読み込み、_entries に展開
    '                      nm01=top01.html
    '                      nm02=top02.html
    '                      ............………
    '           機能：単純Webダウンロード
    '           引数：pURL    -I(Web)http://host.example/mydir/text.txt
    '               ：message -O(OPTIONAL)
    '           戻値：-1    =読み込み例外
    '                  0    =取得データなし
    '                 >0    =取得した行数
    '------------------------------------------------------------------------------------------------------
    Public Function DownloadIndexFromWeb(ByVal pURL As String,
                  Optional ByRef message As Object = Nothing
                  ) As Integer

        ' Mode -9 fails immediately without touching _isEnabled, so InitializeIndex goes straight
        ' on to its local fallbacks.
        If _accessMode = -9 Then

            Return -1

        End If

        ' CreateDirectory does nothing when the folder already exists, so this is safe to repeat
        ' on each call.
        Dim DirWork As String = _fileManager.FindDataFolder(My.Application.Info.AssemblyName, "Miroza") & "\work"
        IO.Directory.CreateDirectory(DirWork)
        _tempFile = DirWork & "\_tmpHttpUpDown.txt"


        Dim irtn As Integer = 0
        irtn = GetTextFile(pURL, _tempFile, message)
        If irtn < 0 Then
            Return irtn
        End If

        ' Parsing works on the downloaded copy, and its count of entries is what InitializeIndex
        ' tests for success.
        irtn = SplitIndexFile(_tempFile, _entries)
        If irtn < 0 Then
            Return irtn
        End If
        Return irtn


    End Function
    '   ローカルファイルを下記形式のベース情報を読み込み、_entries に展開
    '                      nm01=top01.html
    '                      nm02=top02.html
    '                      ............………
    '   引数：pLFile  -I(Local)読み込むファイル
    '       ：pText   -O(OPTIONAL)
    '   戻値：-1    =読み込み例外
    '          0    =取得データなし
    '         >0    =取得した行数
    Public Function LoadIndexFile(ByVal pLFile As String,
                  Optional ByRef pText As Object = Nothing
                  ) As Integer

        Dim irtn As Integer = 0

        ' Reads the named file directly into _entries with no network access and no check of
        ' _isEnabled.
        irtn = SplitIndexFile(pLFile, _entries, pText)
        If irtn < 0 Then
            Return irtn
        End If
        Return irtn


    End Function

    '   ファイルを読み込み、行ごとに [キー=URL=補足] を展開する
    Private Function SplitIndexFile(ByVal pLocalFile As String,
                  ByRef entries() As HelpIndexEntry,
                  Optional ByRef message As Object = Nothing
                  ) As Integer
        Dim Lines() As String
        Dim wText As String
        Dim rtn As Integer
        Dim msg As String = ""
        Lines = New String() {}
        wText = ""

        ' The inner handler reports read failures with a log entry only; the outer one covers
        ' parsing and also shows a message box.
        Try
            Try
                wText = _fileManager.ReadTextSjis(pLocalFile, "utf-8", message)
                ' A blank file returns -1 rather than 0, so callers see it as a failure.
                If wText.Trim = "" Then
                    msg = "エラー(ClsHttpHelpIndex._split)  読み込んだファイルが空  pLocalFile=" & pLocalFile
                    AppStartup.Log.Write(3, msg)
                    Return -1
                End If
            Catch ex As Exception
                msg = "エラー(ClsHttpHelpIndex._split)  " & ex.Message
                AppStartup.Log.Write(3, msg)
                Return -1
            End Try

            ' CRLF is preferred, LF is used for Unix-style files, and text with neither becomes a
            ' single line.
            If wText.IndexOf(vbCrLf) >= 0 Then
                Lines = Split(wText, vbCrLf)
            ElseIf wText.IndexOf(vbLf) >= 0 Then
                Lines = Split(wText, vbLf)
            Else
                Lines = Split(wText, vbCrLf)
            End If

            Dim cnt As Integer = 0
            For ix As Integer = 0 To Lines.Length - 1
                ' Text from the first apostrophe onward is a comment, so an apostrophe cannot
                ' appear in a key or URL.
                Dim wLine As String = _utilities.TextBeforeFirst(Lines(ix), "'")
                ' "nm01=top01.html=intro" gives three columns; a line without "=" is skipped, a
                ' fourth column is ignored, and a URL cannot hold "=" because its column ends at
                ' the next one.
                Dim cols() As String = Split(wLine, "=")
                If cols.Length >= 2 Then
                    ' Both callers pass _entries, so entries and the _entries writes below name
                    ' the same array; it is resized to exactly the matched count, and when nothing
                    ' matches the previous entries remain.
                    ReDim Preserve entries(cnt)

                    entries(cnt).Key = cols(0).Trim
                    entries(cnt).Url = cols(1).Trim
                    If cols.Length >= 3 Then
                        _entries(cnt).Extra = cols(2).Trim
                    Else
                        _entries(cnt).Extra = ""
                    End If

                    cnt += 1
                End If
            Next
            ' The number of key lines parsed, not the number of lines in the file.
            rtn = cnt
        Catch ex As Exception
            msg = "例外エラー(ClsHttpHelpIndex._split)  " & ex.Message
            AppStartup.Log.Write(3, msg)
            MessageBox.Show(msg, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            rtn = -1
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' Success value returned by DisplayHelp.
    ''' </summary>
    Private Const cNML As Integer = 1
    Private Const MaxRows As Integer = 500
    ''' <summary>
    ''' Both file names start with "/" and are appended after a trailing separator is trimmed; local
    ''' paths convert it to "\".
    ''' </summary>
    Private Const IndexFileHtm As String = "/helpindex.htm"
    Private Const IndexFileTxt As String = "/helpindex.txt"
    ''' <summary>
    ''' Text that a downloaded file must contain to count as the help index.
    ''' </summary>
    Private Const IndexMarker As String = "Miroza_Help_Index"
    ''' <summary>
    ''' Lookup table filled by SplitIndexFile and ParseIndex and searched by FindUrlForKey.
    ''' </summary>
    Public _entries() As HelpIndexEntry = New HelpIndexEntry() {}

    Public Function ParseIndex(ByVal pWork As String) As Integer

        Dim Lines() As String = New String() {}
        ' Same parsing rules as SplitIndexFile, but from a string already in memory and split on
        ' CRLF only.
        Lines = Split(pWork, vbCrLf)
        Dim cnt As Integer = 0

        For ix As Integer = 0 To Lines.Length - 1
            Dim wLine As String = _utilities.TextBeforeFirst(Lines(ix), "'")
            Dim cols() As String = Split(wLine, "=")
            If cols.Length >= 2 Then
                ReDim Preserve _entries(cnt)

                _entries(cnt).Key = cols(0).Trim
                _entries(cnt).Url = cols(1).Trim
                If cols.Length >= 3 Then
                    _entries(cnt).Extra = cols(2).Trim
                Else
                    _entries(cnt).Extra = ""
                End If

                cnt += 1
            End If
        Next
        Return cnt
    End Function

    Public Function FindUrlForKey(ByVal pKye As String) As String
        ' Returning empty while disabled makes every lookup fail after a load failure.
        If _isEnabled = False Then Return ""
        Dim msg As String = ""
        Dim ix As Integer

        For ix = 0 To _entries.Length - 1
            ' Comparison ignores case and surrounding spaces, and the first matching line wins
            ' when a key is listed twice.
            If _entries(ix).Key.ToLower.Trim = pKye.ToLower.Trim Then
                Return _entries(ix).Url
            End If
        Next

        Return ""

    End Function

    Public Function BuildHelpUrl(ByVal key As String) As String
        ' Any empty return here makes DisplayHelp report that help cannot be shown.
        If _isEnabled = False Then Return ""

        Dim mZero As Boolean = True
        Dim mStr As String = "/"

        If _baseUrl.Trim = "" Then Return ""
        ' A backslash in the base URL switches joining and normalizing to Windows paths.
        If _baseUrl.IndexOf("\") >= 0 Then
            mZero = False
            mStr = "\"
        End If

        Dim matchone As String = FindUrlForKey(key)
        If matchone = "" Then Return ""

        ' Trimming the separator here and ensuring one on the entry below gives exactly one
        ' separator at the join.
        _baseUrl = _utilities.TrimSuffix(_baseUrl, mStr)      '最後に(/)の付いている場合は削除する [/]
        matchone = _utilities.EnsurePrefix(matchone, mStr)

        '正しいHTTPアドレスのフォーマット
        Dim work_msg As String = _baseUrl & matchone
        If mZero = True Then
            work_msg = work_msg.Replace("\", "/")       '\ を / に変換しておく
            work_msg = ResolveParentSegments(work_msg, "/")
            ' Entries whose ".." segments climb past the base host are rejected.
            If Not KeepsWebRoot(work_msg) Then Return ""
        Else
            ' Local paths are normalized but not limited to the base folder.
            work_msg = work_msg.Replace("/", "\")
            work_msg = ResolveParentSegments(work_msg, "\")
        End If

        Return work_msg

    End Function

    '   Webサーバーのヘルプの場合、URLがベースURLと同じスキーム・ホストにあるか確認する
    Private Function KeepsWebRoot(ByVal url As String) As Boolean
        Dim baseUri As Uri = Nothing
        ' Bases that are not absolute http or https URIs are not checked.
        If Not Uri.TryCreate(_baseUrl.Trim, UriKind.Absolute, baseUri) Then Return True
        If baseUri.Scheme <> Uri.UriSchemeHttp AndAlso baseUri.Scheme <> Uri.UriSchemeHttps Then Return True
        ' The base goes through the same resolver as the candidate so both have the same collapsed
        ' form, for example root "http:/host.example/".
        Dim baseParts() As String = ResolveParentSegments(_baseUrl.Trim.Replace("\", "/"), "/").Split("/"c)
        If baseParts.Length < 2 Then Return False
        Dim root As String = baseParts(0) & "/" & baseParts(1) & "/"
        Return url.StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function ResolveParentSegments(ByVal p_ConvStr As String, Optional str As String = "/") As String
        Dim work As String

        ' Splitting keeps empty segments, so "\\server\share" becomes "", "", "server" and
        ' "share".
        Dim listMsg() As String = Split(p_ConvStr, str)

        work = ""

        For ix01 As Integer = 0 To listMsg.Length - 1
            ' Each ".." clears itself and the nearest earlier non-empty segment; when none remains
            ' it is simply dropped below.
            If listMsg(ix01).Trim = ".." Then
                For ix02 As Integer = ix01 - 1 To 0 Step -1
                    If (listMsg(ix02).Trim <> "" And listMsg(ix02).Trim <> "..") Then
                        listMsg(ix01) = ""
                        listMsg(ix02) = ""
                        Exit For
                    End If
                Next
            End If
        Next

        work = ""
        ' Empty segments are skipped, so repeated separators collapse and a trailing separator is
        ' lost; segments are also trimmed of spaces.
        For ix01 As Integer = 0 To listMsg.Length - 1
            If (listMsg(ix01).Trim <> "" And listMsg(ix01).Trim <> "..") Then
                work = work & str & listMsg(ix01).Trim
            End If
        Next

        ' A leading separator is kept only when the input began with one, as for "\server" or
        ' "/dir".
        If _utilities.LeftChars(p_ConvStr, 1) = str Then
        Else
            work = _utilities.TrimPrefix(work, str)
        End If
        If p_ConvStr.StartsWith(str & str) Then work = str & work     ' \\server\share の先頭は二つ残す

        Return work
    End Function
#End Region

#End Region

End Class
