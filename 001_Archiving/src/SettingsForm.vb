' Loads the archiving program's options, license status and runtime details into this settings
' form, and writes the edited values back through AppSettings.SaveOptions. The load handler and
' SaveSettings both work on the shared AppSettings.ActiveOptions object, so a value is only stored
' if SaveSettings or EditStartupPassword copies it there before saving. EditStartupPassword
' changes the startup password, re-initializes Cipher with a new session key, rewrites every
' backup-target entry, and then calls SaveSettings, so a password change also saves the folder
' fields and shows the completion message. ArchiveApi.RefreshEntropy runs at the end of loading
' and again when the form closes.
Option Explicit On

Imports System.IO

Partial Public Class SettingsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Control fields are declared WithEvents so that the Handles clauses on the event methods of
    ''' this class can bind to them.
    ''' </summary>
    Friend WithEvents SortOrderCombo As System.Windows.Forms.ComboBox
    Friend WithEvents SortOrderLabel As System.Windows.Forms.Label
    Friend WithEvents FirstNameCombo As System.Windows.Forms.ComboBox
    Friend WithEvents PrefixCombo As System.Windows.Forms.ComboBox
    Friend WithEvents PrefixLabel As System.Windows.Forms.Label
    Friend WithEvents PhoneCombo As System.Windows.Forms.ComboBox
    Friend WithEvents MemoCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ZipCombo As System.Windows.Forms.ComboBox
    Friend WithEvents FolderLinkLabel As System.Windows.Forms.Label
    Friend WithEvents OptionOneCheck As System.Windows.Forms.CheckBox
    Friend WithEvents OptionTwoCheck As System.Windows.Forms.CheckBox
    Friend WithEvents OptionThreeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents OptionFourCheck As System.Windows.Forms.CheckBox
    Friend WithEvents RuntimeVersionLabel As System.Windows.Forms.Label
    Friend WithEvents FrameworkLabel As System.Windows.Forms.Label
    Friend WithEvents SystemVersionLabel As System.Windows.Forms.Label
    Friend WithEvents AssemblyLabel As System.Windows.Forms.Label
    Friend WithEvents SizeLabel As System.Windows.Forms.Label
    Friend WithEvents DefaultPartnerBox As System.Windows.Forms.TextBox
    Friend WithEvents SecurityModeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ModifiedDateLabel As System.Windows.Forms.Label
    Friend WithEvents PathLabel As System.Windows.Forms.Label
    Friend WithEvents FolderPathBox As System.Windows.Forms.TextBox
    Friend WithEvents StatusTimer As System.Windows.Forms.Timer
    Friend WithEvents AutoSaveCheck As System.Windows.Forms.CheckBox
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents BackupLabel As System.Windows.Forms.Label
    Friend WithEvents TemplateCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ExtraTab As System.Windows.Forms.TabPage
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    Friend WithEvents ExportModeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ExportLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordSetButton As System.Windows.Forms.Button
    Friend WithEvents PasswordClearButton As System.Windows.Forms.Button
    Friend WithEvents FolderOpenButton As System.Windows.Forms.Button
    Friend WithEvents ExtraActionButton As System.Windows.Forms.Button
    Friend WithEvents PasswordGroup As System.Windows.Forms.GroupBox
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents PasswordStatusLabel As System.Windows.Forms.Label
    Friend WithEvents NoteBox As System.Windows.Forms.TextBox
    Friend WithEvents ServerBox As System.Windows.Forms.TextBox
    Friend WithEvents ServerLabel As System.Windows.Forms.Label
    Friend WithEvents PortLabel As System.Windows.Forms.Label
    Friend WithEvents DebugMenuItem As System.Windows.Forms.ToolStripMenuItem

    '****************************************************************
    '詳細設定画面　ロード処理
    '****************************************************************
    Private Sub OnSettingsLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim opState As Integer
        Dim levelTag As Integer
        Dim dtWriteTime As DateTime
        Dim lsCnt As Integer = 0
        Dim YPointWk As Integer
        Dim XPointWk As Integer

        '中央へ
        XPointWk = SystemInformation.WorkingArea.Width
        YPointWk = SystemInformation.WorkingArea.Height
        ' Centers the form in the working area, which leaves out the taskbar. For example, a
        ' 1920x1040 area and an 801x600 form give (1920-801)/2 = 559.5, which CInt rounds to the
        ' even value 560, and (1040-600)/2 = 220.
        Me.Location = New Point(CInt((XPointWk - Width) / 2), CInt((YPointWk - Height) / 2))

        'プログラムの更新日時取得
        dtWriteTime = System.IO.File.GetLastWriteTime(Application.ExecutablePath)

        Me.Text = "詳細設定  Ver " & AppStartup.ProductVersion
        NinthLabel.Text = AppStartup.ProductVersion
        EleventhLabel.Text = dtWriteTime.ToString
        FourteenthLabel.Text = Application.ExecutablePath
        ' KeyPreview lets the form's KeyDown handler see keystrokes before the focused control
        ' does, and OnDebugKeyDown depends on this.
        Me.KeyPreview = True

        ' Both entries are cleared before RefreshSecurityFields, LoadBackupList and ResetFields
        ' run. ResetFields runs last, so the form opens with FirstComboBox blank and FolderPathBox
        ' holding the selected cipher key, whatever LoadBackupList put into them.
        AppSettings.ResetEntry(_currentDestination)
        AppSettings.ResetEntry(_defaultDestination)
        RefreshSecurityFields()
        LoadBackupList()
        ResetFields()
        DebugMenuItem.Visible = False

        '色設定
        FirstNameCombo.Text = AppSettings.ActiveOptions.MenuBarBackRed.ToString
        ' The combos are filled crosswise: FirstNameCombo gets the menu bar back red,
        ' SortOrderCombo the back green, ThirdComboBox the back blue, and ZipCombo, MemoCombo and
        ' PhoneCombo the fore red, green and blue.
        SortOrderCombo.Text = AppSettings.ActiveOptions.MenuBarBackGreen.ToString
        ThirdComboBox.Text = AppSettings.ActiveOptions.MenuBarBackBlue.ToString
        ZipCombo.Text = AppSettings.ActiveOptions.MenuBarForeRed.ToString
        MemoCombo.Text = AppSettings.ActiveOptions.MenuBarForeGreen.ToString
        PhoneCombo.Text = AppSettings.ActiveOptions.MenuBarForeBlue.ToString
        ApplyColorScheme(AppSettings.HeaderBackColor, AppSettings.HeaderForeColor)
        ' _colorsReady is set only after the six combos and ApplyColorScheme have been filled, and
        ' just before the first UpdateColorPreview.
        _colorsReady = True
        UpdateColorPreview()

        ServerBox.Text = AppSettings.ActiveOptions.DisplayColumns.ToString
        NoteBox.Text = AppSettings.ActiveOptions.RetryCount.ToString
        ' ThirdCheckBox always starts unchecked and is hidden further down. SaveSettings still
        ' writes it to Reserved, so a save from this form stores the unchecked flag.
        ThirdCheckBox.Checked = False
        FifthCheckBox.Checked = DateHelper.ConvertFlag(AppSettings.ActiveOptions.FlagRecurse)

        DefaultPartnerBox.Text = AppSettings.ActiveOptions.HelpUrl

        'Timerストップ
        MainTabControl.SelectedIndex = CloseAfterSave
        StatusTimer.Stop()

        'パスワード
        If Not AppSettings.ActiveOptions.NetFolderPath.Trim = "" And AppStartup.AuthRank >= 3 Then
            TwelfthButton.Visible = True
            PasswordClearButton.Visible = True
            PasswordSetButton.Visible = True
            PasswordGroup.Visible = True
        Else
            TwelfthButton.Visible = False
            PasswordClearButton.Visible = False
            PasswordSetButton.Visible = False
            PasswordGroup.Visible = False
        End If

        ' Unlike the password group, FourteenthButton depends only on whether a password is set,
        ' not on AuthRank.
        If Not AppSettings.ActiveOptions.NetFolderPath.Trim = "" Then
            FourteenthButton.Visible = True
        Else
            FourteenthButton.Visible = False
        End If

        AppStartup.FillCipherOptions(SecondComboBox, AppSettings.ActiveOptions.CompressSelectMode)
        ' The label shows the status summary followed by the fixed suffix "_T30".
        TwentyFirstLabel.Text = ArchiveApi.GetStatusSummary() & "_T" & (30).ToString()
        opState = ArchiveApi.GetOperationState()
        ' The operation state is passed to GetLevelTag. The result is shown with a " byte" suffix,
        ' and the raw state goes in the label on the next line.
        levelTag = ArchiveApi.GetLevelTag(opState)
        TwentySeventhLabel.Text = opState.ToString
        TwentyThirdLabel.Text = " " & levelTag.ToString & " byte"
        RuntimeVersionLabel.Text = System.Reflection.Assembly.GetExecutingAssembly().ImageRuntimeVersion
        SystemVersionLabel.Text = System.Runtime.InteropServices.RuntimeEnvironment.GetSystemVersion()
        ' An operation state below 3 shows the free-edition text. Any other state asks
        ' LicenseModule for its status text.
        If ArchiveApi.GetOperationState() < 3 Then
            TwentyFifthLabel.Text = "フリー版"
        Else
            TwentyFifthLabel.Text = LicenseModule.GetStatusText()
        End If
        ' Serial numbers are read for the indices 0, 99 and 98, in that order.
        ThirtyFifthLabel.Text = LicenseStore.GetSerialNumber(0)
        ThirtyEighthLabel.Text = LicenseStore.GetSerialNumber(99)
        ThirtySeventhLabel.Text = LicenseStore.GetSerialNumber(98)

        ' Only the value 1 checks the box; 0 or any other value leaves it unchecked.
        If AppSettings.ActiveOptions.ShellMenuFlag = 1 Then
            SixthCheckBox.Checked = True
        Else
            SixthCheckBox.Checked = False
        End If
        If AppSettings.ActiveOptions.ZipNoPasswordMode = 1 Then
            OptionOneCheck.Checked = True
        Else
            OptionOneCheck.Checked = False
        End If
        ' This mapping is inverted: CompressSelectMode 1 unchecks OptionTwoCheck, and any other
        ' value, 0 included, checks it.
        If AppSettings.ActiveOptions.CompressSelectMode = 1 Then
            OptionTwoCheck.Checked = False
        Else
            OptionTwoCheck.Checked = True
        End If

        'デフォルト相手先
        lsCnt = ArchiveFacade.LoadSettings(_defaultDestination)
        ' A blank or all-space EntryCode shows "(無指定)" instead of a code. Any text already in
        ' FirstLabel, such as the drag-drop prompt raised by RefreshSecurityFields, is replaced
        ' here.
        If Not _defaultDestination.EntryCode.Trim = "" Then
            FirstLabel.Text = "デフォルト相手先： " & _defaultDestination.EntryCode
        Else
            FirstLabel.Text = "デフォルト相手先： " & "(無指定)"
        End If

        ' ComboBox.SelectedIndex accepts only -1 or a valid item index. A stored mode outside the
        ' list's range throws ArgumentOutOfRangeException during load, and the same applies to
        ' DestVersionType below.
        SecurityModeCombo.SelectedIndex = AppSettings.ActiveOptions.BatProcessMode

        AutoSaveCheck.Checked = AppSettings.IsInitialized

        ' The list is cleared and rebuilt each time, so reopening the form does not duplicate the
        ' four fixed rules. The last rule is the empty string.
        TemplateCombo.Items.Clear()
        TemplateCombo.Items.Add("{頭１文字}")
        TemplateCombo.Items.Add("{頭２文字}")
        TemplateCombo.Items.Add("{頭３文字}")
        TemplateCombo.Items.Add("")
        TemplateCombo.Text = AppSettings.ActiveOptions.FileNameChangeRule

        ExportModeCombo.SelectedIndex = AppSettings.ActiveOptions.DestVersionType

        ' The extra action needs AuthRank 4 or higher, one rank above what the password controls
        ' need.
        If AppStartup.AuthRank >= 4 Then
            ExtraActionButton.Visible = True
        Else
            ExtraActionButton.Visible = False
        End If

        SeventhTextBox.Text = AppSettings.ActiveOptions.IncludedExtensions.Trim
        EighthTextBox.Text = AppSettings.ActiveOptions.ExcludedPatterns.Trim
        ThirtyThirdLabel.Text = CStr(AppStartup.SetupState)
        RefreshDestinationGrid()

        ' ThirdCheckBox and FourthCheckBox are hidden after their values are set, so the user
        ' cannot change them on this form.
        ThirdCheckBox.Visible = False
        FourthCheckBox.Visible = False
        Me.KeyPreview = True
        ArchiveApi.RefreshEntropy()
    End Sub


    Private Sub OnFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ArchiveApi.RefreshEntropy()

    End Sub
    ''' <summary>
    ''' Closing raises FormClosing, which runs ArchiveApi.RefreshEntropy again.
    ''' </summary>
    Private Sub OnExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirstButton.Click
        Me.Close()

    End Sub


    Private Sub OnTabSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles MainTabControl.Selected


        ' Only tab index 1 shows the debug menu item; every other index, including indices past 3,
        ' hides it.
        Select Case MainTabControl.SelectedIndex

            Case 0
                'メニューボタン
                DebugMenuItem.Visible = False
            Case 1
                'メニューボタン
                DebugMenuItem.Visible = True
            Case 2
                'メニューボタン
                DebugMenuItem.Visible = False
            Case 3
                'メニューボタン
                DebugMenuItem.Visible = False
            Case Else
                'メニューボタン
                DebugMenuItem.Visible = False
        End Select

        ' Any tab change clears the message label, which removes both the default-destination text
        ' and the drag-drop prompt.
        FirstLabel.Text = ""
    End Sub


    '*******************************************************************************
    '機能：KeyDownイベントプロシージャ
    '*******************************************************************************
    Private Sub OnDebugKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim strXWk As String = ""

        'CTRL+SHIFT+ALT+M
        If (e.KeyCode = Keys.M) And (Control.ModifierKeys And Keys.Alt) = Keys.Alt And _
           (Control.ModifierKeys And Keys.Shift) = Keys.Shift And _
           (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            Dim frm As New PasswordForm

            frm.Title = "Debug"
            frm.ShowDialog()
            ' A cancelled dialog, or any Result below 1, disposes the dialog and does nothing
            ' else.
            If Not frm.Result >= 1 Then
                frm.Dispose()
                Exit Sub
            End If
            strXWk = frm.Password.Trim
            frm.Dispose()

            ' The entered text is trimmed and upper-cased before the comparison, so letter case
            ' and surrounding spaces do not matter.
            If strXWk.Trim.ToUpper = "YOUR_DEBUG_PASSWORD" Then
                My.Forms.TestForm.ShowDialog()
            End If

        End If

    End Sub

    ''' <summary>
    ''' One handler serves both folder boxes through sender. GetData(FileDrop) returns an array of
    ''' paths, and only the first is kept, so dropping several folders keeps just the first one.
    ''' </summary>
    Private Sub OnFolderDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FirstTextBox.DragDrop, SecondTextBox.DragDrop

        Dim sWk As TextBox = CType(sender, TextBox)

        sWk.Text = e.Data.GetData(DataFormats.FileDrop)(0)

    End Sub

    Private Sub OnFolderDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FirstTextBox.DragEnter, SecondTextBox.DragEnter
        ' The Copy effect is set only for file-drop data. Other data keeps the default effect of
        ' None, so DragDrop never fires for it.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    'ZIP パスワードダイアログ
    Private Sub OnPasswordMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FourthTextBox.MouseDoubleClick

        EditStartupPassword()

    End Sub

    'ZIP パスワードダイアログボタン
    Private Sub OnPasswordClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ThirteenthButton.Click

        EditStartupPassword()

    End Sub

    ''' <summary>
    ''' A double-click on the password box and the button both lead here. A cancelled dialog exits
    ''' before SaveSettings, but an unchanged password still runs SaveSettings and shows its
    ''' message.
    ''' </summary>
    Private Sub EditStartupPassword()

        Dim fls As PasswordSettingsForm2 = Nothing
        Dim PustW As String
        Dim rtn As Integer = 0

        ' PustW keeps the old password so that the removal branch can tell whether a password
        ' existed before.
        PustW = AppSettings.ActiveOptions.NetFolderPath
        Dim PustHEN As String = ""
        fls = New PasswordSettingsForm2()

        '"起動時 パスワード設定"
        fls.Title = "起動時 パスワード設定"
        fls.CurrentPassword = AppSettings.ActiveOptions.NetFolderPath
        fls.PasswordMode = 0
        ' The dialog gets the current password, mode 0 and a minimum length of 4. ResultCode and
        ' NewPassword are read before Dispose.
        fls.MinimumLength = 4
        fls.ShowDialog()
        rtn = fls.ResultCode
        PustHEN = fls.NewPassword
        fls.Dispose()

        '戻り値が0のときは、抜ける
        If rtn <= 0 Then
            Exit Sub
        End If

        '同じ値ならば、書き込みなし
        If Not AppSettings.ActiveOptions.NetFolderPath = PustHEN Then

            AppSettings.ActiveOptions.NetFolderPath = PustHEN

            ' Split never returns an empty array. For example, "A~!B" gives two entries, and an
            ' empty string gives one empty entry. The entries are loaded here, before
            ' Cipher.Initialize changes CipherState, and are saved only after the branch, so each
            ' one goes through LoadEntry under the old state and SaveEntry under the new one.
            Dim suu As String() = Split(AppSettings.ActiveOptions.OnlineBackupTargets, "~!")
            Dim ss(suu.Length - 1) As AppSettings.CodeEntry
            For kk As Integer = 0 To ss.Length - 1
                AppSettings.LoadEntry(suu(kk), ss(kk))
            Next

            Dim flagText As String
            If Not PustHEN = "" Then
                AppSettings.ActiveOptions.MaxFileSize = 0
                ' Both branches initialize with MachineKey before writing the flag. The flag ("1"
                ' set, "0" removed) is therefore always encrypted under the machine-key state,
                ' whatever the new password is.
                Cipher.Initialize(AppSettings.CipherState, AppStartup.MachineKey)
                flagText = "1"
                rtn = AppStartup.Registry.WriteSetting("Fcode", "nQ7Kj0", "dQihBeX7dW", "T3RbcdX69", Cipher.Encrypt(AppSettings.CipherState, flagText))
                '新しきパスワード
                AppStartup.SessionKey = PustHEN & ChrW(8) & ChrW(11) & AppStartup.MachineName & TextCipher.DecryptMarked(AppSettings.ProtectedBlobA, AppStartup.HashSalt)
                Cipher.Initialize(AppSettings.CipherState, AppStartup.SessionKey)
            Else
                Cipher.Initialize(AppSettings.CipherState, AppStartup.MachineKey)
                flagText = "0"
                rtn = AppStartup.Registry.WriteSetting("Fcode", "nQ7Kj0", "dQihBeX7dW", "T3RbcdX69", Cipher.Encrypt(AppSettings.CipherState, flagText))
                ' A timestamp is written only when a password is removed that existed before.
                ' Setting a password resets MaxFileSize to 0 instead.
                If Not PustW = "" Then
                    AppSettings.ActiveOptions.MaxFileSize = DateHelper.ToStamp(DateTime.Now)
                    flagText = AppSettings.ActiveOptions.MaxFileSize.ToString
                    rtn = AppStartup.Registry.WriteSetting("Fcode", "nQ7Kj0", "dQihBeX7dW", "mT6fbn9Ujkllc", Cipher.Encrypt(AppSettings.CipherState, flagText))
                End If
                AppStartup.SessionKey = AppStartup.MachineKey
                Cipher.Initialize(AppSettings.CipherState, AppStartup.SessionKey)
            End If

            ' Options are saved before the entries, and every entry is saved, even one that failed
            ' to load.
            AppSettings.SaveOptions(AppSettings.ActiveOptions)

            'itemは全て書き込む
            For kk As Integer = 0 To ss.Length - 1
                AppSettings.SaveEntry(ss(kk))
            Next
        End If

        SaveSettings()
    End Sub

    Private Sub RefreshSecurityFields()
        Dim txtBox62Text_Trim As String

        ' When a password is set, the box shows a fixed eight-character string and not the stored
        ' password.
        If AppSettings.ActiveOptions.NetFolderPath.Trim = "" Then
            FourthTextBox.Text = ""
        Else
            FourthTextBox.Text = "12345678"
        End If

        FifthTextBox.Text = AppSettings.ActiveOptions.EncryptMode.ToString          'バッファ

        'ローカルドラッグドロップフォルダ
        SecondTextBox.Text = AppSettings.ActiveOptions.CompressFolderPath.Trim
        txtBox62Text_Trim = AppSettings.ActiveOptions.CompressFolderPath.Trim
        ' Setting Checked to True raises the CheckedChanged handlers, which make the path box
        ' visible and put the drag-drop prompt in FirstLabel. During load, that prompt is later
        ' replaced by the default-destination text.
        If txtBox62Text_Trim = "" Then
            SecondCheckBox.Checked = False
            SecondTextBox.Visible = False
        Else
            SecondCheckBox.Checked = True
            SecondTextBox.Visible = True
        End If
        'リモートフォルダ
        FirstTextBox.Text = AppSettings.ActiveOptions.DeCompressFolderPath.Trim
        txtBox62Text_Trim = AppSettings.ActiveOptions.DeCompressFolderPath.Trim
        If txtBox62Text_Trim = "" Then
            FirstCheckBox.Checked = False
            FirstTextBox.Visible = False
        Else
            FirstCheckBox.Checked = True
            FirstTextBox.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Unchecking only hides the path box and keeps its text. SaveSettings still stores an empty
    ''' path for a box whose checkbox is unchecked.
    ''' </summary>
    Private Sub OnFolderCheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecondCheckBox.CheckedChanged
        'ローカルフォルダ

        If SecondCheckBox.Checked Then
            SecondTextBox.Visible = True
            FirstLabel.Text = DragDropPrompt
        Else
            SecondTextBox.Visible = False
            FirstLabel.Text = ""
        End If

    End Sub

    Private Sub OnPartnerCheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirstCheckBox.CheckedChanged
        'リモートフォルダ
        If FirstCheckBox.Checked Then
            FirstTextBox.Visible = True
            FirstLabel.Text = DragDropPrompt
        Else
            FirstTextBox.Visible = False
            FirstLabel.Text = ""
        End If
    End Sub

    '保存
    Private Sub OnSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ThirdButton.Click

        SaveSettings()

    End Sub

    Private Sub SaveSettings()
        ' Val reads only the leading number: "12abc" gives 12 and "abc" gives 0. A value beyond
        ' the Integer range, such as "3000000000", makes CInt throw OverflowException before
        ' anything is saved.
        AppSettings.ActiveOptions.EncryptMode = CInt(Val(FifthTextBox.Text))
        If Not SecondCheckBox.Checked Then
            AppSettings.ActiveOptions.CompressFolderPath = ""
        Else
            AppSettings.ActiveOptions.CompressFolderPath = SecondTextBox.Text.Trim
        End If
        If Not FirstCheckBox.Checked Then
            AppSettings.ActiveOptions.DeCompressFolderPath = ""
        Else
            AppSettings.ActiveOptions.DeCompressFolderPath = FirstTextBox.Text.Trim
        End If
        ' Both flags are converted with DateHelper.ConvertFlag, the same helper that turns
        ' FlagRecurse back into a checkbox state during load.
        AppSettings.ActiveOptions.Reserved = DateHelper.ConvertFlag(ThirdCheckBox.Checked)
        AppSettings.ActiveOptions.FlagRecurse = DateHelper.ConvertFlag(FifthCheckBox.Checked)
        AppSettings.SaveOptions(AppSettings.ActiveOptions)
        ' The completion message is shown after every save, including the save that follows a
        ' password change.
        MessageBox.Show("  完了", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub

    Private Sub LoadBackupList()
        Dim entry As AppSettings.CodeEntry = Nothing

        ' Both branches fill the combo from the backup-target list. When CloseAfterSave is 1, an
        ' entry with a blank code and CmpMode 0 is applied. Otherwise the selected item is loaded
        ' into the controls, read back as text, and parsed into the entry before it is applied.
        If CloseAfterSave = 1 Then
            AppSettings.FillComboFromSettings(FirstComboBox, AppSettings.ActiveOptions.OnlineBackupTargets)
            entry.EntryCode = ""
            entry.CmpMode = 0
            ApplyDestination(entry)
        Else
            AppSettings.FillComboFromSettings(FirstComboBox, AppSettings.ActiveOptions.OnlineBackupTargets)
            ArchiveHelper.LoadIntoControls(AppSettings.ActiveOptions.SelectedItem, FirstComboBox, FolderPathBox)
            Dim entryText As String = ArchiveHelper.ReadFromControls(FirstComboBox, FolderPathBox)
            AppSettings.LoadEntry(entryText, entry)
            ApplyDestination(entry)
        End If
    End Sub

    Private Sub ResetFields()
        FirstComboBox.Text = ""
        FolderPathBox.Text = AppStartup.GetSelectedCipherKey()
        ThirdTextBox.Text = ""
        SixthTextBox.Text = ""
        ' The cipher combo starts from index 0, passed through NormalizeCipherIndex with the
        ' current CompressSelectMode.
        SecondComboBox.SelectedIndex = AppStartup.NormalizeCipherIndex(0, AppSettings.ActiveOptions.CompressSelectMode)
        FourthCheckBox.Checked = False
        OptionThreeCheck.Checked = False
        OptionFourCheck.Checked = False
        ' _currentDestination is reset again here, after LoadBackupList's ApplyDestination, so the
        ' form starts with an empty current destination.
        AppSettings.ResetEntry(_currentDestination)
    End Sub

End Class
