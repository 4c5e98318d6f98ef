' Takes the path in request.FeatureList(0) and routes it by extension. A .zip file is extracted, a
' .fx file is decrypted for the registered partner, and any other file is either encrypted for
' that partner or zipped without a password. ProcessArchive first loads fileHead from encrypted
' registry values through LoadSettings and sets actionKeyDecode through IsActionKeyEnabled. These
' two module fields then decide how each branch resolves Partner. Every branch writes to a folder
' taken from the options pattern or the source folder, falls back to a user folder when that
' folder is not writable, and returns 7 for cancel.
Imports Archiving.AppSettings
Imports Archiving.Logs
Imports Ionic.Zip

Partial Module ArchiveFacade
    Public StatusText As String = ""
    ''' <summary>
    ''' Filled by DecodeActionKey or AppSettings.LoadEntry inside the branch methods, then handed to
    ''' ArchiveHelper.GetValues or Crypto.
    ''' </summary>
    Public Partner As CodeEntry
    ''' <summary>
    ''' Set by ProcessArchive through LoadSettings before any branch runs; ExtractZip, OpenCodeFile
    ''' and EncryptFiles read its EntryCode and CmpMode.
    ''' </summary>
    Private fileHead As New CodeEntry 'FileHead Temp
    ''' <summary>
    ''' The branches return the literal 7 rather than this constant, so the two must stay equal.
    ''' </summary>
    Private Const CancelResult As Int32 = 7 'Cancel ファイル処理 戻り値
    ''' <summary>
    ''' Shared by IsActionKeyEnabled, LoadSettings and SaveSettings; EnsureCipher prepares it
    ''' lazily.
    ''' </summary>
    Private keyState As Cipher.CipherState = Nothing
    ''' <summary>
    ''' Recomputed on each ProcessArchive call; when True, the partner comes from DecodeActionKey
    ''' instead of AppSettings.LoadEntry.
    ''' </summary>
    Private actionKeyDecode As Boolean = False
    Private utilities As New AppUtilities
    Private fileService As New FileManager

    Private Sub EnsureCipher()
        ' Initializes keyState only while its Provider is unset, so later calls reuse the same
        ' cipher state.
        If IsNothing(keyState.Provider) Then Cipher.Initialize(keyState, AppStartup.MachineKey)
    End Sub

    ''' <summary>
    ''' Returns 0 when there is no path and 7 on cancel. Any other branch result reaches End, which
    ''' terminates the application.
    ''' </summary>
    Public Function ProcessArchive(ByRef request As ExtraOptions) As Int32
        Dim hasFileHead As Boolean = False
        Dim result As New Int32
        Dim extension As String
        '拡張子 = .zip オープンphase で圧縮されて来た場合
        '拡張子 = .fx  オープンphase で Fcodeされて来た場合
        '上記以外は、AssoActionでパスと、Comボリュームがとれないが、FileHeadはセットされる

        '強制ファイル処理中止
        If request.FeatureList Is Nothing Then Return 0
        ' An empty list returns 0 without loading settings; a path that is blank after trimming
        ' returns 7.
        If request.FeatureList.Length = 0 Then Return 0
        ' The trimmed path is written back into the ByRef request, so GetExtension and
        ' EncryptFiles both see it without surrounding spaces.
        request.FeatureList(0) = request.FeatureList(0).Trim
        If request.FeatureList(0) = "" Then Return 7      'cancel

        ' Lower-casing lets "Data.ZIP" match ".zip"; a path without an extension gives "" and
        ' falls to Case Else.
        extension = IO.Path.GetExtension(request.FeatureList(0)).ToLower
        actionKeyDecode = IsActionKeyEnabled()
        ' A negative result or a blank EntryCode both reset fileHead, so the branches then see an
        ' empty EntryCode and take their no-FileHead paths.
        result = LoadSettings(fileHead)
        If result < 0 Then
            hasFileHead = False
            AppSettings.ResetEntry(fileHead)
        Else
            If fileHead.EntryCode.Trim = "" Then      'FileHeadの取得に失敗している場合
                hasFileHead = False
                AppSettings.ResetEntry(fileHead)
            Else
                hasFileHead = True
            End If
        End If
        ' Loaded before dispatch so every branch can show its messages.
        MessageTexts.Load()
        Select Case extension
            Case ".zip"
                'Zip 圧縮解凍
                result = ExtractZip(request.FeatureList(0))
                ' Only a result of 7 returns control to the caller; any other value reaches End.
                If result = 7 Then Return 7          'Cancel
                End
            Case ".fx"
                'Fcodeファイルのオープン
                result = OpenCodeFile(request.FeatureList(0))
                If result = 7 Then Return 7          'Cancel
                End
            Case Else
                'ファイル暗号化
                result = EncryptFiles(request, hasFileHead)
                If result = 7 Then Return 7          'Cancel
                End
        End Select
        Return 1
    End Function

    ''' <summary>
    ''' CheckArchiveType returns 0 for no password and 1 for password-protected; any other value
    ''' shows an error and returns 7.
    ''' </summary>
    Private Function ExtractZip(ByVal zipFile As String) As Int32          'Zip 圧縮解凍  戻り=Cancel=7
        Dim folderPath As String = ""           'パス
        Dim password As String = ""
        ' One empty candidate password, which is what the no-password case (0) uses.
        Dim passwords(0) As String
        folderPath = ""
        Dim result As Int32
        result = AppStartup.CheckArchiveType(zipFile)   'single
        Select Case result
            Case 0                      'PassFreeで展開
                password = ""
                passwords(0) = ""
            Case 1                      'Password付き
                ' Partner passwords are used only when a FileHead exists and CmpMode is at most 2;
                ' otherwise the user is asked for the password.
                If fileHead.EntryCode <> "" And fileHead.CmpMode <= 2 Then      'FileHead有り
                    If actionKeyDecode Then     'ActionKey Decord
                        ' A result of 0 from DecodeActionKey cancels without showing a message.
                        result = DecodeActionKey(fileHead.EntryCode, Partner)
                        If result = 0 Then Return 7         'Cancel window 無し
                        '相手先名配列の変換
                        password = Partner.PasswordText.Trim
                    Else
                        ' The cipher state is initialized here, before LoadEntry reads the
                        ' partner, on every call.
                        Cipher.Initialize(AppSettings.CipherState, AppStartup.MachineKey)      'S150902 Json取得対応
                        AppSettings.LoadEntry(fileHead.EntryCode, Partner)       'initFileHeadで取得済み
                        '詳細オブジェクト参照中に、参照オブジェクトが開放されない不具合有り  2011/02/04
                        If Partner.EntryCode.Trim = "" Then    '疑似エラー :
                            MessageBox.Show("相手先が、登録されていません。" & vbCrLf _
                            & "詳細設定画面で、相手先を登録して下さい。" & vbCrLf & vbCrLf _
                            & "未登録の相手先名= " & fileHead.EntryCode, "", 0, MessageBoxIcon.Error)
                            Return 7        'Cancel App End
                        End If
                        '相手先名配列の変換
                        password = Partner.PasswordText.Trim
                    End If
                    '相手先データコピー=Load()   相手先Loadが必要
                    AppSettings.RemoveOnlineBackup(AppSettings.ActiveOptions)      '相手先コピー開放
                    ' Replaces the single entry with the partner's candidate list. The extraction
                    ' loop below uses this list, not the password variable.
                    passwords = ArchiveHelper.GetValues(AppSettings.ActiveOptions, Partner.EntryCode)
                Else                        'FileHead無し
                    Dim formResult As Int32
                    Dim passwordDialog As PasswordForm = New PasswordForm      'パスワード入力画面のインスタンス生成
                    With passwordDialog
                        .Mode = 1
                        .ShowReset = False         '入力方向のみモードOFF
                        .Mode = 1
                        .Title = "Zip 圧縮解凍"
                        .Message = "Zip のパスワードを入力"
                        .ShowDialog()
                        formResult = .Result
                        ' A dialog result below 1 terminates the application through End instead
                        ' of returning.
                        If formResult < 1 Then
                            End       'Cancel
                        Else
                            password = .Password.Trim        'Password
                            ' Element 0 holds the typed password, so the loop below tries exactly
                            ' one candidate.
                            passwords(0) = .Password.Trim        'Password
                            .Dispose()
                        End If
                    End With
                End If
            Case Else
                MessageBox.Show("Zip ファイルの読み込み、解析に失敗しました。" & vbCrLf & vbCrLf _
                        & "File=" & zipFile, "", 0, MessageBoxIcon.Error)
                Return 7        'Cancel App End
        End Select
        Dim options As CompressOptions = Nothing      'オプション情報  初期設定
        ' Fills options with the stored options, which provide the decode output pattern.
        AppSettings.LoadFallbackOptions(options)
        Dim saveFolder As String = ""        '保存先
        ' A non-blank WorkDecodePattern overrides the zip file's own folder.
        If options.WorkDecodePattern.Trim <> "" Then                'オプション設定を優先
            saveFolder = options.WorkDecodePattern.Trim
        Else
            saveFolder = IO.Path.GetDirectoryName(zipFile)
        End If
        result = fileService.TestFolderWritable(saveFolder)
        ' Any non-zero test result switches the output to a user folder named "Fcode".
        If result <> 0 Then saveFolder = fileService.CreateUserFolder("Fcode", "")      'AppList Q Load  S110129

        ' The main window must be shown before the archiver is built, because the progress
        ' constructor reads its FileCountBar.
        WindowHost.ShowMainWindow()    'Progress Start
        Dim archiver As ZipArchiver = Nothing
        ' BatProcessMode 0 builds an archiver without progress controls.
        If AppSettings.ActiveOptions.BatProcessMode = 0 Then      '相手先無し =1=楽々Zip
            archiver = New ZipArchiver()
        Else
            archiver = New ZipArchiver(WindowHost.MainWindow.FileCountBar, Nothing, Nothing, Nothing, Nothing)
        End If

        Dim extractResult As Object = ""
        Dim succeeded As Boolean = False
        Dim index As Int32
        ' Tries each candidate in order and stops at the first result above 0. With three
        ' candidates where the second fits, only two extractions run.
        For index = 0 To passwords.Length - 1
            extractResult = ""
            result = archiver.ExtractArchive(zipFile, saveFolder, passwords(index), extractResult)       '単にzip解凍
            If result > 0 Then
                succeeded = True
                Exit For
            End If
        Next
        ' Progress controls are released and the window closed whether or not any password worked.
        archiver.ReleaseControls(False)      'Progress End
        WindowHost.CloseMainWindow()    'CursorNon
        If succeeded = False Then      '解凍に失敗 エラー
            MessageBox.Show("解凍に失敗しました。" & vbCrLf & vbCrLf & zipFile, "", 0, MessageBoxIcon.Error)
            Return 7
        End If
        ' Quoting the path keeps folders with spaces intact when Explorer opens them; the End that
        ' follows terminates the application.
        Process.Start("""" & saveFolder & """")     '保存先をフォルダオープン
        End

        Return 1
    End Function

    Private Function OpenCodeFile(ByVal codeFile As String) As Int32
        Dim options As CompressOptions
        Dim saveFolder As String
        Dim result As Int32 = 0
        ' Proceeds only with a FileHead code and CmpMode above 2. For example, CmpMode 3 continues
        ' while 2 cancels, the reverse of ExtractZip's test.
        If fileHead.EntryCode = "" Or fileHead.CmpMode <= 2 Then
            Return 7         'Cancel window 無し
        End If
        If actionKeyDecode Then     'ActionKey Decord
            result = DecodeActionKey(fileHead.EntryCode, Partner)
            If result = 0 Then
                Return 7         'Cancel window 無し
            End If
        Else
            Cipher.Initialize(AppSettings.CipherState, AppStartup.MachineKey)      'S150902 Json取得対応
            AppSettings.LoadEntry(fileHead.EntryCode, Partner)       'initFileHeadで取得済み       appList中キャッシュがあること
            '詳細オブジェクト参照中に、参照オブジェクトが開放されない不具合有り  2011/02/04
            If Partner.EntryCode.Trim = "" Then
                MessageBox.Show("相手先が、登録されていません。" & vbCrLf _
                & "詳細設定画面で、相手先を登録して下さい。" & vbCrLf & vbCrLf _
                & "未登録の相手先名= " & fileHead.EntryCode, "", 0, MessageBoxIcon.Error)
                Return 7        'Cancel App End
            End If
        End If
        ' Called after Partner is resolved, in the same order the other two branches use.
        AppSettings.RemoveOnlineBackup(AppSettings.ActiveOptions)      '相手先コピー開放
        options = New CompressOptions
        AppSettings.LoadFallbackOptions(options)
        saveFolder = ""                             'S110128 応答Zipの出力先を変更
        ' WorkDecodePattern wins over the .fx file's folder, as in ExtractZip.
        If options.WorkDecodePattern.Trim <> "" Then
            saveFolder = options.WorkDecodePattern.Trim
        Else
            saveFolder = IO.Path.GetDirectoryName(codeFile)
        End If
        result = fileService.TestFolderWritable(saveFolder)    'proccess
        If result <> 0 Then saveFolder = fileService.CreateUserFolder("Fcode", "")      'AppList Q Load  S110129
        '送り先フォルダ Fcodeフォルダ
        Dim partnerInfo As CodeEntry = Partner     '相手先情報
        ' Decrypts into saveFolder using the partner entry; any result of 0 or below returns 7 and
        ' the folder is not opened.
        result = Crypto.Decrypt(partnerInfo, codeFile, saveFolder, New Logger With {.LogPath = ""}, False)
        If result <= 0 Then Return 7
        Process.Start("""" & saveFolder & """")     '保存先をフォルダオープン
        Return 1
    End Function

    ''' <summary>
    ''' With a FileHead the files are encrypted for Partner; without one they are zipped with no
    ''' password. Returns 1 on success or 7 on cancel, and terminates the application on a zip
    ''' failure.
    ''' </summary>
    Private Function EncryptFiles(ByRef request As ExtraOptions, ByVal hasFileHead As Boolean) As Int32
        Dim options As CompressOptions
        Dim result As Int32 = 0
        Dim saveFolder As String
        If hasFileHead Then
            ' Resolves Partner the same way OpenCodeFile does, so the partner-resolution blocks
            ' stay parallel.
            If actionKeyDecode Then     'ActionKey Decord
                result = DecodeActionKey(fileHead.EntryCode, Partner)
                If result = 0 Then
                    Return 7         'Cancel window 無し
                End If
            Else
                Cipher.Initialize(AppSettings.CipherState, AppStartup.MachineKey)      'S150902 Json取得対応
                AppSettings.LoadEntry(fileHead.EntryCode, Partner)       'initFileHeadで取得済み
                If Partner.EntryCode.Trim = "" Then
                    MessageBox.Show("相手先が、登録されていません。" & vbCrLf _
                    & "詳細設定画面で、相手先を登録して下さい。" & vbCrLf & vbCrLf _
                    & "未登録の相手先名= " & fileHead.EntryCode, "", 0, MessageBoxIcon.Error)
                    Return 7        'Cancel App End
                End If
            End If
            AppSettings.RemoveOnlineBackup(AppSettings.ActiveOptions)      'コピー開放
        End If
        '詳細オプションの読込み
        options = New CompressOptions
        AppSettings.LoadFallbackOptions(options)      'Option情報
        saveFolder = ""                             'S110128 応答Zipの出力先を変更
        ' The encode output uses WorkEncodePattern, not the decode pattern used by the other
        ' branches.
        If options.WorkEncodePattern.Trim <> "" Then         '指定あり
            saveFolder = options.WorkEncodePattern.Trim
        Else
            saveFolder = IO.Path.GetDirectoryName(request.FeatureList(0))
        End If
        result = fileService.TestFolderWritable(saveFolder)    'proccess
        If result <> 0 Then saveFolder = fileService.CreateUserFolder("Fcode", "")      'AppList Q Load  S110129
        'ファイル暗号化 : 未圧縮
        Dim fileName As String = ""
        Dim iPosZip As Int32 = 0
        Dim archiver As ZipArchiver     '圧縮
        Dim baseName As String = ""       '準備     ZIP
        Dim zipPath As String = ""       'ZIPファイル名
        Dim encryptLog As New Logger With {.LogPath = ""}
        If hasFileHead Then      ' : FileHeadあり 相手先あり  : 未圧縮
            ' Only the name of the first file is passed to Crypto.Encrypt, while the full list is
            ' sent for encryption.
            fileName = IO.Path.GetFileName(request.FeatureList(0))     'enc fileはパス情報なし
            result = Crypto.Encrypt(Partner, request.FeatureList, saveFolder, fileName, encryptLog, False)
            ' A result of 0 or below counts as cancel.
            If result <= 0 Then Return 7
            Process.Start("""" & saveFolder & """")     '保存先をフォルダオープン
            Return 1
        Else        'FileHead無し = zip = 自分のPassword
            baseName = IO.Path.GetFileNameWithoutExtension(request.FeatureList(0))       'パス情報無し ファイル名のみ
            ' For example, "C:\in\report.docx" with saveFolder "C:\out" gives "C:\out\report.Zip";
            ' only the first file's name is used.
            zipPath = saveFolder & "\" & baseName & ".Zip"
            ' Loads the options into ActiveOptions so that the BatProcessMode check below reads
            ' the current values.
            AppSettings.LoadFallbackOptions(AppSettings.ActiveOptions)      'Option情報  自分の暗号化は、相手先情報はoption情報に代入
            WindowHost.ShowMainWindow()    'Progress Start
            archiver = Nothing        'Zip処理
            If AppSettings.ActiveOptions.BatProcessMode = 0 Then
                '楽々Zip
                archiver = New ZipArchiver()
            Else
                archiver = New ZipArchiver(WindowHost.MainWindow.FileCountBar, Nothing, Nothing, Nothing, Nothing)       'テキスト ProgBarを1行表示
                ' The bar is made visible only when the main window actually provides it.
                If WindowHost.MainWindow.FileCountBar IsNot Nothing Then WindowHost.MainWindow.FileCountBar.Visible = True     'テキスト Progressあり
            End If
            'パスワード無し
            result = archiver.CompressFiles(zipPath, request.FeatureList, "", True, Nothing, "", False, Nothing, options.PrimaryButtonCaption, options.SecondaryButtonCaption)
            ' Progress is released and the window closed before the result is checked, so both
            ' happen on failure too.
            archiver.ReleaseControls(False)    'Progress End
            WindowHost.CloseMainWindow()    'CursorNon
            ' A negative result shows the error and terminates the application; 0 or above opens
            ' the output folder.
            If result < 0 Then
                MessageBox.Show("暗号化に失敗しました。" & vbCrLf & vbCrLf & request.FeatureList(0), "", 0, MessageBoxIcon.Error)
                End       'Cancel App End
            Else
                Process.Start("""" & saveFolder & """")     '保存先をフォルダオープン
                Return 1
            End If
        End If
        Return iPosZip
    End Function

    ''' <summary>
    ''' Returns True only when the decoded registry value, once trimmed, is exactly "1".
    ''' </summary>
    Friend Function IsActionKeyEnabled() As Boolean
        EnsureCipher()       '公開Key Decord Object 生成
        Dim decoded As String
        decoded = Cipher.DecodeString(keyState, CStr(AppStartup.Registry.ReadSetting("Fcode", "nQ7Kj0", "dQihBeX7dW", "T3RbcdX69", "")), Cipher.ErrorFlag, True)
        'Decord
        If decoded.Trim = "1" Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Returns -1 as soon as any decode sets Cipher.ErrorFlag, leaving entry only partly filled;
    ''' returns 1 when all four values are read.
    ''' </summary>
    Public Function LoadSettings(ByRef entry As CodeEntry) As Int32
        Dim creditCount As String = ""       '復号  1=Action  2=条件付実行  0=通常
        EnsureCipher()       '公開Key Decord Object 生成
        ' Clears entry first so that values from an earlier call do not survive a failed read.
        AppSettings.ResetEntry(entry)
        '復号化  DB Open
        entry.EntryCode = Cipher.DecodeString(keyState, CStr(AppStartup.Registry.ReadSetting("Fcode", "Rd60VYZMrcubj", "4LIbL9F_Nt", "VW8hKW0Y_0L", "")), Cipher.ErrorFlag, True)
        If Cipher.ErrorFlag = True Then Return -1
        ' Val turns non-numeric text into 0, so a decoded "abc" gives CmpMode 0.
        entry.CmpMode = CInt(Val(Cipher.DecodeString(keyState, CStr(AppStartup.Registry.ReadSetting("Fcode", "Rd60VYZMrcubj", "4LIbL9F_Nt", "3_lMzEBVT5uA", "")), Cipher.ErrorFlag, True)))
        If Cipher.ErrorFlag = True Then Return -1
        entry.EntryCode = entry.EntryCode.Trim    'S140807  UNIX系対応
        creditCount = Cipher.DecodeString(keyState, CStr(AppStartup.Registry.ReadSetting("Fcode", "Rd60VYZMrcubj", "4LIbL9F_Nt", "Ym_3weJ8JmFlMM", "")), Cipher.ErrorFlag, True)      '与信CntをString
        If Cipher.ErrorFlag = True Then Return -1
        ' A blank count is stored as "0" so StatusText is never empty after a successful read.
        If creditCount.Trim = "" Then creditCount = "0"   '与信Cnt無し : S110127 Zip(=2)にて応答がAction(=0)と返されている障害対応
        entry.StatusText = creditCount.Trim
        ' Val then CStr keeps only the leading number; "12abc" becomes "12" and an empty value
        ' becomes "0".
        entry.Description = CStr(Val(Cipher.DecodeString(keyState, CStr(AppStartup.Registry.ReadSetting("Fcode", "Rd60VYZMrcubj", "4LIbL9F_Nt", "x_YWk4pd6iXowtd", "")), Cipher.ErrorFlag, True)))     'S120928
        entry.Description = entry.Description.Trim
        If Cipher.ErrorFlag = True Then Return -1
        Return 1
    End Function

    ''' <summary>
    ''' Writes the four values in the same keys and order that LoadSettings reads them, returning -1
    ''' on the first negative write result.
    ''' </summary>
    Public Function SaveSettings(ByRef options As CompressOptions, ByRef entry As CodeEntry) As Int32
        Dim result As Int32 = 0 '書込の有無=0以外のみ 2011/03/15
        EnsureCipher()       '公開Key Decord Object 生成
        '暗号化   DB Close  少し遅い
        result = AppStartup.Registry.WriteSetting("Fcode", "Rd60VYZMrcubj", "4LIbL9F_Nt", "VW8hKW0Y_0L", Cipher.EncodeString(keyState, entry.EntryCode.Trim))
        If result < 0 Then Return -1
        result = AppStartup.Registry.WriteSetting("Fcode", "Rd60VYZMrcubj", "4LIbL9F_Nt", "3_lMzEBVT5uA", Cipher.EncodeString(keyState, entry.CmpMode.ToString))    'S150729 nullable 安全の為変更
        If result < 0 Then Return -1
        result = AppStartup.Registry.WriteSetting("Fcode", "Rd60VYZMrcubj", "4LIbL9F_Nt", "Ym_3weJ8JmFlMM", Cipher.EncodeString(keyState, entry.StatusText.Trim))     '暗号化
        If result < 0 Then Return -1
        ' When StatusText is "1", the last key is written as encoded empty text. LoadSettings
        ' later reads that back as Description "0".
        If entry.StatusText.Trim = "1" Then     'Null値でUpdateされているCnt復元  Zipの修正で判明  2013/01/31
            result = AppStartup.Registry.WriteSetting("Fcode", "Rd60VYZMrcubj", "4LIbL9F_Nt", "x_YWk4pd6iXowtd", Cipher.EncodeString(keyState, ""))      'S120928
        Else
            result = AppStartup.Registry.WriteSetting("Fcode", "Rd60VYZMrcubj", "4LIbL9F_Nt", "x_YWk4pd6iXowtd", Cipher.EncodeString(keyState, options.NetFolderPath.Trim))      'S120928
        End If
        ' The result of the last write is returned unchecked, so any value it produced reaches the
        ' caller.
        Return result
    End Function

    ''' <summary>
    ''' Removes the key under which SaveSettings stores all four values.
    ''' </summary>
    Public Sub ClearSettings()
        '与信CNT時刻 Key書込時に記録   暗号化コード先頭 ただし暗号化 = 全項目が書き込まれるのが前提
        AppStartup.Registry.DeleteChildKey("Fcode", "Rd60VYZMrcubj", "")
    End Sub
End Module
