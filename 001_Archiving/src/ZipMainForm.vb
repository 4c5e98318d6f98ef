''' <summary>
''' メイン画面。相手先を選び、ファイルをドロップ（またはファイル選択）すると、
''' 暗号化、復号、パスワード設定ファイルの取込、アップデートへ振り分ける。
''' 相手先の登録などは、詳細設定 (SettingsForm) で行う。
''' </summary>
Public Class ZipMainForm

    Private Const DefaultEntryName As String = "標準設定"
    Private Const CancelResult As Integer = 7

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ZipMainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AppStartup.FillCipherOptions(MethodComboBox, AppSettings.ActiveOptions.CompressSelectMode)
        FillPartnerList("")
    End Sub

    ''' <summary>相手先一覧を読み直し、selectName（無ければ 標準設定）を選ぶ。Zip(PWなし) は設定で表示する時、2番目</summary>
    Private Sub FillPartnerList(ByVal selectName As String)
        ' FillComboFromSettings は一覧を ByRef で削るので、写しを渡す
        Dim list As String = AppSettings.ActiveOptions.OnlineBackupTargets
        AppSettings.FillComboFromSettings(PartnerComboBox, list)
        For i As Integer = PartnerComboBox.Items.Count - 1 To 0 Step -1
            If CStr(PartnerComboBox.Items(i)).Trim = "" Then PartnerComboBox.Items.RemoveAt(i)
        Next
        PartnerComboBox.Items.Insert(0, DefaultEntryName)
        If AppSettings.ActiveOptions.ZipNoPasswordMode = 1 Then PartnerComboBox.Items.Insert(1, AppSettings.ZipNoPwName)
        PartnerComboBox.SelectedIndex = Math.Max(0, PartnerComboBox.Items.IndexOf(selectName))
    End Sub

    Private Function LoadSelectedEntry() As AppSettings.CodeEntry
        Dim entry As AppSettings.CodeEntry = Nothing
        AppSettings.ResetEntry(entry)
        AppSettings.LoadEntry(PartnerComboBox.Text, entry)
        If entry.EntryCode.Trim = "" Then entry.EntryCode = DefaultEntryName
        Return entry
    End Function

    ''' <summary>相手先の方式を表示する。標準設定の時だけ、方式を選べる</summary>
    Private Sub PartnerComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PartnerComboBox.SelectedIndexChanged
        Dim entry As AppSettings.CodeEntry = LoadSelectedEntry()
        Dim index As Integer = AppStartup.NormalizeCipherIndex(entry.CmpMode, AppSettings.ActiveOptions.CompressSelectMode)
        If index >= MethodComboBox.Items.Count Then index = -1
        MethodComboBox.SelectedIndex = index
        MethodComboBox.Enabled = (entry.EntryCode = DefaultEntryName)
    End Sub

    ''' <summary>
    ''' ファイル名で振り分ける: FcodeSet_* は取込、RallaliaUp_*.zip はアップデート、
    ''' .zip / .fx は復号、それ以外は選択中の相手先で暗号化。
    ''' </summary>
    Friend Function ProcessFiles(ByVal files() As String) As Integer
        Dim fileName As String = IO.Path.GetFileName(files(0))
        Dim extension As String = IO.Path.GetExtension(files(0)).ToLower
        Dim entry As AppSettings.CodeEntry
        Dim logger As Logs.Logger = Nothing
        Dim result As Integer

        If fileName.IndexOf(PasswordFileTransfer.SetFilePrefix) = 0 Then
            result = PasswordFileTransfer.ImportPasswordSetFile(files(0), True)
            If result > 0 Then AppStartup.RestartWithMessage("パスワード 取込完了" & vbCrLf & vbCrLf & "再起動します。")
            StatusLabel.Text = "取込失敗"
            Return result
        End If

        If fileName.IndexOf(UpdateHelper.UpdateFilePrefix) = 0 AndAlso extension = ".zip" Then
            result = UpdateHelper.ApplyUpdate(files(0))
            If result > 0 Then AppStartup.RestartWithMessage("アップデート完了" & vbCrLf & vbCrLf & "再起動します。")
            StatusLabel.Text = "アップデート失敗"
            Return result
        End If

        entry = LoadSelectedEntry()
        logger.Start(True)

        If extension = ".zip" OrElse extension = ".fx" Then
            StatusLabel.Text = "復号中 " & fileName
            result = Crypto.Decrypt(entry, files(0), "", logger)
            StatusLabel.Text = If(result > 0, "復号完了 ", "復号失敗 ") & fileName
            Return result
        End If

        ' 標準設定は、その都度、方式とパスワードを入力（相手先登録もできる）
        If entry.EntryCode = DefaultEntryName Then
            Dim dialog As New DoublePasswordForm With {
                .SelectedMode = AppStartup.GetCipherIndex(MethodComboBox, AppSettings.ActiveOptions.CompressSelectMode),
                .ReenterEnabled = True
            }
            dialog.ShowDialog()
            result = dialog.Result
            entry.CmpMode = dialog.Result
            entry.PasswordText = dialog.Password1.Trim
            entry.PasswordExtra = dialog.Password2.Trim
            dialog.Dispose()
            FillPartnerList(PartnerComboBox.Text)
            If result < 0 Then Return CancelResult
        End If

        Dim outFolder As String = AppSettings.ActiveOptions.CompressFolderPath
        If outFolder = "" Then outFolder = AppStartup.OutputDirectory

        StatusLabel.Text = "暗号化中 " & fileName
        result = Crypto.Encrypt(entry, files, outFolder, fileName, logger)
        If result > 0 AndAlso entry.CmpMode = 4 Then
            AppStartup.CopyToDoubleCipherDirectory(outFolder & "\" & IO.Path.GetFileNameWithoutExtension(fileName) & AppSettings.FxExtension, fileName)
        End If
        StatusLabel.Text = If(result > 0, "暗号化完了 " & outFolder, "暗号化失敗 " & fileName)
        Return result
    End Function

    Private Sub ZipMainForm_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragEnter, DropLabel.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub ZipMainForm_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragDrop, DropLabel.DragDrop
        Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        If files IsNot Nothing AndAlso files.Length > 0 Then ProcessFiles(files)
    End Sub

    Private Sub FileSelectButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileSelectButton.Click
        Using dialog As New OpenFileDialog With {.Multiselect = True, .Title = "ファイル選択"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then ProcessFiles(dialog.FileNames)
        End Using
    End Sub

    Private Sub ZipInfoButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ZipInfoButton.Click
        Using dialog As New OpenFileDialog With {.Filter = "Zip ファイル (*.zip)|*.zip", .Title = "Zip内容"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then ZipInfoViewer.ShowZipInfo(dialog.FileName)
        End Using
    End Sub

    Private Sub SettingsButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SettingsButton.Click
        Dim settings As New SettingsForm
        Dim selectName As String = PartnerComboBox.Text
        settings.CloseAfterSave = 0
        settings.ShowDialog()
        If settings.LastDestination <> "" Then selectName = settings.LastDestination
        settings.Dispose()
        AppStartup.FillCipherOptions(MethodComboBox, AppSettings.ActiveOptions.CompressSelectMode)
        FillPartnerList(selectName)
    End Sub

    Private Sub AssociateMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AssociateMenuItem.Click
        StatusLabel.Text = If(AppSettings.RegisterFileAssociation(), "ファイル関連付 完了", "ファイル関連付 失敗")
    End Sub

    Private Sub ShortcutMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShortcutMenuItem.Click
        AppStartup.CreateAppShortcut()
    End Sub

    ''' <summary>
    ''' 選択中の相手先のパスワード設定ファイルを作る。詳細設定の「設定ファイル作成」と同じく、
    ''' ログインパスワードとランク（2 未満は不可）を確かめる。
    ''' </summary>
    Private Sub PasswordSetFileMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PasswordSetFileMenuItem.Click
        Dim names() As String = {PartnerComboBox.Text.Trim}
        Dim options As PasswordFileTransfer.PasswordSetOptions = Nothing

        If names(0) = DefaultEntryName OrElse names(0) = AppSettings.ZipNoPwName Then
            MessageBox.Show("相手先を選択して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If SettingsForm.VerifyPassword() = False OrElse AppStartup.AuthRank < 2 Then Exit Sub

        Dim setDialog As New PasswordSettingsForm With {.PartnerNames = names}
        setDialog.ShowDialog()
        If setDialog.ExitCode <> 0 Then
            PasswordFileTransfer.InitSetOptions(options)
            options.Password = setDialog.Password
            options.ValidDays = setDialog.EffectiveDays
            options.Operation = setDialog.OperationMode
            options.DefaultDestName = setDialog.IndividualSetting
            options.HelpUrl = setDialog.HelpUrl
            If setDialog.FixFileName Then options.FileName = setDialog.FileName
            options.DestCount = Math.Max(1, setDialog.FileCount)
            options.ReleaseName = setDialog.UserName
            options.ReleaseKey = setDialog.ReleaseKey
            If options.ValidDays < 1 Then options.ValidDays = AppSettings.ActiveOptions.DisplayColumns
            PasswordFileTransfer.ExportPasswordSets(names, options)
        End If
        setDialog.Dispose()
    End Sub

    Private Sub HelpMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles IndexMenuItem.Click, KantanMenuItem.Click, QaMenuItem.Click, HistoryMenuItem.Click
        Dim key As String = AppStartup.IndexName
        If sender Is KantanMenuItem Then key = AppStartup.KantanKey
        If sender Is QaMenuItem Then key = AppStartup.QaKey
        If sender Is HistoryMenuItem Then key = AppStartup.HistoryKey
        AppStartup.ActiveSession.DisplayHelp(key, Nothing, Nothing)
    End Sub

    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

End Class
