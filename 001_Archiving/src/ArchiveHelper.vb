Module ArchiveHelper

    ''' <summary>
    ''' One profile shared by every method here; each call first copies option fields into it rather
    ''' than trusting what an earlier call left.
    ''' </summary>
    Public DefaultProfile As New SelectionProfile("", "", "標準設定", "Zip(PWなし)", 1)
    Private utilities As New AppUtilities

    ''' <summary>
    '''  設定ファイルを読み込む メニュー
    ''' </summary>
    ''' <param name="options">設定情報（ref）</param>
    ''' <param name="settingText">設定ファイル</param>
    ''' <returns>正(1),異常(-1),変更なし(0)</returns>
    Public Function ApplyEntries(ByRef options As AppSettings.CompressOptions, ByVal settingText As String) As Integer
        ' Blank or whitespace-only text returns 0 (no change) before any split. Nothing throws
        ' here, outside the Try.
        If settingText.Trim = "" Then Return 0

        Dim try1 As Integer
        Dim dima As Integer = 0
        Dim dimb As String()
        Dim i As Integer
        Dim dimc As String()

        Try
            ' Groups are separated by "^|".
            dimb = Split(settingText, "^|")

            'Options
            For i = 0 To dimb.Length - 1
                ' A failing group is skipped and the loop goes on, so the result stays 1 even if
                ' every group fails.
                Try
                    dimc = ParseEntry(options, dimb(i))
                    dima = ApplyParts(options, dimc)
                Catch ex1 As Exception
                End Try

            Next
            try1 = 1 'success

        Catch ex As Exception
            ' Reached only when an exception escapes the per-group Try.
            try1 = -1 'error
        End Try

        Return try1
    End Function

    ''' <summary>
    '''  設定グループを読み込む
    ''' </summary>
    ''' <param name="options">设定情报(Ref)</param>
    ''' <param name="parts">設定内容</param>
    ''' <returns>正(1)</returns>
    Public Function ApplyParts(ByRef options As AppSettings.CompressOptions, ByVal parts As String()) As Integer
        ' Load the profile from the current options so TakeValueFrom works against them.
        DefaultProfile.Primary = options.OnlineBackupTargets
        DefaultProfile.Secondary = options.PrimaryPath
        DefaultProfile.Mode = options.ZipNoPasswordMode

        Dim dimc As String = options.PrimaryPath

        'Options
        Dim dimd As String = ""
        Dim i As Integer = 0
        For i = 0 To parts.Length - 1
            dimd = DefaultProfile.TakeValueFrom(dimc, parts(i))
            ' Each part is also cleared from the stored settings.
            AppSettings.ClearSetting(parts(i))
        Next

        DefaultProfile.Primary = options.OnlineBackupTargets
        ' Secondary comes from dimc, the value that was passed through TakeValueFrom.
        DefaultProfile.Secondary = dimc
        DefaultProfile.Normalize()

        ' Write the normalized values back before Normalize, which reloads the profile from
        ' options.
        options.OnlineBackupTargets = DefaultProfile.Primary
        options.PrimaryPath = DefaultProfile.Secondary

        'main(設定)は独自に対応
        Normalize(options)

        ' Saved last, so the stored result includes the removals and normalization above.
        AppSettings.SaveOptions(options)

        ' Always 1; exceptions go to the caller, which skips that group.
        Return 1
    End Function

    ''' <summary>
    '''   設定行からグループを取得
    ''' </summary>
    ''' <param name="options">設定情報(ref)</param>
    ''' <param name="entryText">設定行</param>
    ''' <returns>設定文字列</returns>
    Public Function ParseEntry(ByRef options As AppSettings.CompressOptions, ByVal entryText As String) As String()
        DefaultProfile.Primary = options.OnlineBackupTargets
        DefaultProfile.Secondary = options.PrimaryPath
        DefaultProfile.Mode = options.ZipNoPasswordMode

        Return DefaultProfile.GetAllValues(entryText)
    End Function

    ''' <summary>
    '''   グループ名からオプション配列を取得
    ''' </summary>
    ''' <param name="options">設定情報(Ref)</param>
    ''' <param name="groupName">グループ名</param>
    ''' <returns>オプション値の配列</returns>
    Public Function GetValues(ByRef options As AppSettings.CompressOptions, ByVal groupName As String) As String()
        Dim dima As String() = New String() {}
        Dim dimb As AppSettings.CodeEntry() = New AppSettings.CodeEntry() {}

        dimb = ParseRecords(options, groupName)

        Dim i As Integer = 0
        For i = 0 To dimb.Length - 1
            ' Grow by one slot per record, keeping record order. An empty group gives an empty
            ' array, not Nothing.
            ReDim Preserve dima(dima.Length)
            dima(dima.Length - 1) = dimb(i).PasswordText
        Next

        Return dima
    End Function


    ''' <summary>
    '''    グループ名からオプション一覧を取得
    ''' </summary>
    ''' <param name="options">设定(ref)</param>
    ''' <param name="groupName">グループ名</param>
    ''' <returns>オプションの配列</returns>
    Public Function ParseRecords(ByRef options As AppSettings.CompressOptions, ByVal groupName As String) As AppSettings.CodeEntry()
        Dim dima As String()
        Dim dimb As AppSettings.CodeEntry()

        DefaultProfile.Primary = options.OnlineBackupTargets
        DefaultProfile.Secondary = options.PrimaryPath
        DefaultProfile.Mode = options.ZipNoPasswordMode

        dima = DefaultProfile.GetAllValues(groupName)

        ' Zero-length array (upper bound -1), so a group with no records returns an empty array.
        dimb = New AppSettings.CodeEntry(-1) {}
        Dim dimc As New AppSettings.CodeEntry

        Dim i As Integer = 0
        For i = 0 To dima.Length - 1
            AppSettings.LoadEntry(dima(i), dimc)
            ' Lines whose EntryCode is blank are not added.
            If dimc.EntryCode.Trim <> "" Then
                ReDim Preserve dimb(dimb.Length)
                dimb(dimb.Length - 1) = dimc
            End If
        Next
        Return dimb
    End Function

    ''' <summary>
    '''   設定グループのオプションと値をConfに書き込む
    ''' </summary>
    ''' <param name="options"></param>
    Public Sub Normalize(ByRef options As AppSettings.CompressOptions)

        '削除分
        Call ValidateEntries(options)

        '追加・修正
        Call Commit(options)

        'main(設定)は独自に対応
        ResolveCurrent(options)

    End Sub

    ''' <summary>
    '''   main(設定)は独自に対応
    ''' </summary>
    ''' <param name="options"></param>
    Public Sub ResolveCurrent(ByRef options As AppSettings.CompressOptions)
        Dim dimb As New AppSettings.CodeEntry
        Dim dimc As New AppSettings.CodeEntry
        Dim dimd As Integer = 0
        Dim dimg As String
        ' Mode is not set here, so it keeps whatever the previous caller set.
        DefaultProfile.Primary = options.OnlineBackupTargets
        DefaultProfile.Secondary = options.PrimaryPath

        dimd = ArchiveFacade.LoadSettings(dimb)
        ' Look up the stored main code among the profile's values.
        dimg = DefaultProfile.GetFirstValue(dimb.EntryCode)
        ' No match: the stored main setting is cleared, but only if it had a code.
        If dimg = "" Then
            If dimb.EntryCode.Trim <> "" Then
                ArchiveFacade.ClearSettings()
            End If
        Else
            AppSettings.LoadEntry(dimg, dimc)
            ' Only EntryCode and CmpMode are replaced; other loaded fields are saved unchanged.
            dimb.EntryCode = dimc.EntryCode
            dimb.CmpMode = dimc.CmpMode
            dimd = ArchiveFacade.SaveSettings(options, dimb)
        End If
    End Sub


    ''' <summary>
    '''   設定グループのオプションと値をConfに書き込む
    ''' </summary>
    ''' <param name="options">設定情報(ref)</param>
    Public Sub Commit(ByRef options As AppSettings.CompressOptions)
        DefaultProfile.Primary = options.OnlineBackupTargets
        DefaultProfile.Secondary = options.PrimaryPath
        DefaultProfile.Mode = options.ZipNoPasswordMode

        Call DefaultProfile.Normalize()

        options.OnlineBackupTargets = DefaultProfile.Primary
        options.PrimaryPath = DefaultProfile.Secondary
    End Sub

    ''' <summary>
    '''  設定グループのオプションと値がDataに存在しない場合、Conf
    '''  のオプション行を削除
    ''' </summary>
    ''' <param name="options">設定(ref)</param>
    Public Sub ValidateEntries(ByRef options As AppSettings.CompressOptions)

        Dim dimb As String() = New String() {}
        Dim dimc As New AppSettings.CodeEntry
        ' Duplicates go first, so each line is checked once.
        Call DefaultProfile.RemoveDuplicates(options.PrimaryPath)
        ' Lines are separated by "~!".
        dimb = Split(options.PrimaryPath, "~!")

        ' The array was split before the loop, so removals here do not change which lines are
        ' still checked.
        For i As Integer = 0 To dimb.Length - 1
            dimb(i) = dimb(i).Trim
            AppSettings.LoadEntry(dimb(i), dimc)

            'ｵﾌﾟｼｮﾝに段落記号あり -> 不整合ある行を削除
            If dimc.EntryCode.Trim = "" Then
                Dim dimd As String = DefaultProfile.TakeValueFrom(options.PrimaryPath, dimb(i))

            End If
        Next
    End Sub

    Public Sub RemoveItems(ByRef options As AppSettings.CompressOptions, ByVal items As String())
        DefaultProfile.Primary = options.OnlineBackupTargets
        DefaultProfile.Secondary = options.PrimaryPath
        DefaultProfile.Mode = options.ZipNoPasswordMode

        For i As Integer = 0 To items.Length - 1
            ' Items are applied one at a time, in array order, before anything is copied back.
            DefaultProfile.UpdateEntry(items(i))
        Next

        options.OnlineBackupTargets = DefaultProfile.Primary
        options.PrimaryPath = DefaultProfile.Secondary
    End Sub

    Public Sub RemoveItem(ByRef options As AppSettings.CompressOptions, ByVal item As String)
        DefaultProfile.Primary = options.OnlineBackupTargets
        DefaultProfile.Secondary = options.PrimaryPath
        DefaultProfile.Mode = options.ZipNoPasswordMode

        DefaultProfile.UpdateEntry(item)

        options.OnlineBackupTargets = DefaultProfile.Primary
        options.PrimaryPath = DefaultProfile.Secondary
    End Sub

    Public Sub LoadIntoControls(ByVal source As String, ByRef keyCombo As ComboBox, ByRef valueBox As TextBox)
        Dim dimc As String = ""
        Dim dimd As String = ""

        ' Cleared first, so if SplitPair throws, both controls stay empty instead of showing old
        ' values.
        keyCombo.Text = ""
        valueBox.Text = ""

        Call DefaultProfile.SplitPair(source, dimc, dimd)

        keyCombo.Text = dimc
        valueBox.Text = dimd
    End Sub

    Public Function ReadFromControls(ByRef keyCombo As ComboBox, ByRef valueBox As TextBox) As String
        ' Both sides are trimmed, so surrounding spaces are never joined into the pair.
        Return DefaultProfile.JoinKeyValue(keyCombo.Text.Trim, valueBox.Text.Trim)
    End Function
End Module
