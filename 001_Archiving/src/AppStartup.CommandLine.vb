Partial Module AppStartup

    ' コマンドラインモードの戻り値（正常 = 1）
    Private Const CommandLineNoFiles = -31      ' 対象ファイルなし、/L の件数超過
    Private Const CommandLineNoPartner = -32    ' 相手先未登録、/P /S の指定なし
    Private Const CommandLineBadMode = -33      ' /C の方式が 0～4 以外
    Private Const CommandLineFailed = -34       ' 暗号化、復号に失敗（拡張子違い、起動時パスワードの Cancel・間違いを含む）

    ''' <summary>
    ''' コマンドラインモード。/E (LicenseVersion=1) は FeatureList のファイルを１つに暗号化し、
    ''' /D (2) は各ファイルを復号する。相手先 /P (LicenseName) の登録パスワード、
    ''' 無ければ /S (LicenseKey) のパスワードと /C (LicenseFlags) の方式を使う。
    ''' 出力先は /1 (ProductName)、無ければ Crypto の既定。/2 (ProductEdition) のメモはログへ、
    ''' /L (MaxUsers) はファイル数の上限。戻り値がプロセスの終了コード。
    ''' </summary>
    Public Function RunCommandLineMode(ByRef options As AppSettings.ExtraOptions) As Integer
        Dim entry As AppSettings.CodeEntry = Nothing
        Dim records() As AppSettings.CodeEntry
        Dim logger As Logs.Logger = Nothing
        Dim outFolder As String = options.ProductName.Trim
        Dim result As Integer

        If options.FeatureList Is Nothing OrElse options.FeatureList.Length = 0 OrElse options.FeatureList.Length > options.MaxUsers Then
            Return CommandLineNoFiles
        End If

        ' GUI 起動と同じく、設定と出力フォルダを用意する
        AppSettings.RemoveOnlineBackup(AppSettings.ActiveOptions)
        If OutputDirectory = "" Then
            OutputDirectory = Files.CreateUserFolder("Fcode", "MyDoc")
            IO.Directory.CreateDirectory(OutputDirectory)
        End If

        AppSettings.ResetEntry(entry)
        If options.LicenseName.Trim <> "" Then
            ' 起動時パスワード有りの時は、ファイル起動と同じく尋ねて、セッションキーで設定を読み直す
            If ArchiveFacade.IsActionKeyEnabled() Then
                If ArchiveFacade.DecodeActionKey(options.LicenseName.Trim, entry) = 0 Then Return CommandLineFailed
                AppSettings.RemoveOnlineBackup(AppSettings.ActiveOptions)
            End If
            ' 相手先の最新の世代（復号は Crypto が全世代を試す）
            records = ArchiveHelper.ParseRecords(AppSettings.ActiveOptions, options.LicenseName.Trim)
            If records.Length = 0 Then Return CommandLineNoPartner
            entry = records(0)
        ElseIf options.LicenseKey.Trim <> "" Then
            If options.LicenseFlags < 0 OrElse options.LicenseFlags > 4 Then Return CommandLineBadMode
            entry.CmpMode = options.LicenseFlags
            entry.PasswordText = options.LicenseKey.Trim
        Else
            Return CommandLineNoPartner
        End If

        Log.AppendAndFlush(0, "コマンドライン Mode=" & options.LicenseVersion & " 相手先=" & entry.EntryCode & " 件数=" & options.FeatureList.Length & " メモ=" & options.ProductEdition)
        logger.Start(True)

        If options.LicenseVersion = 1 Then
            ' /1 の指定があれば、そのフォルダを作って出力する
            result = Crypto.Encrypt(entry, options.FeatureList, outFolder, IO.Path.GetFileName(options.FeatureList(0)), logger, outFolder = "")
            Return If(result > 0, 1, CommandLineFailed)
        End If

        For Each filePath As String In options.FeatureList
            Dim archiveType As Integer = AppSettings.GetArchiveTypeFromExtension(filePath)
            If archiveType < 1 Then Return CommandLineFailed
            If entry.EntryCode <> "" Then
                result = Crypto.Decrypt(entry, filePath, outFolder, logger, outFolder = "")
            Else
                ' /S のパスワードで直接復号（Decrypt は登録済みの世代しか試さない）
                Dim target As String = If(outFolder = "", IO.Path.GetDirectoryName(filePath), outFolder)
                IO.Directory.CreateDirectory(target)
                If archiveType = 1 Then
                    result = Crypto.DecryptZipWithSetting(entry, filePath, target, logger)
                Else
                    result = Crypto.DecryptFxWithSetting(entry, filePath, target, logger)
                End If
            End If
            If result <= 0 Then Return CommandLineFailed
        Next

        Return 1
    End Function

End Module
