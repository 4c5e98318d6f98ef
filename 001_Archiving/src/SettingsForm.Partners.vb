' Edits the saved archive settings for each destination. Picking a destination in the combo loads
' its saved entry into the controls. The chosen compression mode decides which password boxes are
' shown. Passwords from the dialogs are held in _firstPassword and _pendingPassword until
' SaveDestination checks and saves them, and a memo text file is written and opened. In mode 4 the
' first password must be set before the second one. Dropping a file whose name starts with
' "FcodeSet_" imports passwords and ends the program. A grid lists the backup targets so they can
' be reordered and saved back as one "~!"-joined list.
Imports System.IO
Imports Ionic.Zip

Partial Public Class SettingsForm
    Inherits Form

    ''' <summary>
    ''' Copies a stored entry into the controls and makes it the entry this form works on. The
    ''' password boxes never get the real password text: they get a fixed placeholder when a
    ''' password exists, and an empty string when it does not. The default-destination check boxes
    ''' are worked out again at the end.
    ''' </summary>
    Private Sub ApplyDestination(ByRef entry As AppSettings.CodeEntry)
        Dim entryCode As String = entry.EntryCode

        ArchiveHelper.LoadIntoControls(entryCode, FirstComboBox, FolderPathBox)

        FourthCheckBox.Checked = False

        ' NormalizeCipherIndex turns the stored CmpMode into a combo position for the current
        ' CompressSelectMode. If this changes the selected index, SelectedIndexChanged runs
        ' OnMethodSelected, which shows or hides the password panels for that mode.
        SecondComboBox.SelectedIndex = AppStartup.NormalizeCipherIndex(entry.CmpMode, AppSettings.ActiveOptions.CompressSelectMode)

        ' Modes 1 to 3 use one password and mode 4 uses two, so only mode 4 fills the second box.
        ' Every branch sets both boxes, so text left over from the previously shown entry is
        ' replaced.
        Select Case entry.CmpMode
            Case 0
                ThirdTextBox.Text = "" 'ないとは、すでに入っている場合に、書きかわらない
                SixthTextBox.Text = ""
            Case 1
                If entry.PasswordText.Trim = "" Then
                    ThirdTextBox.Text = ""
                Else
                    ThirdTextBox.Text = "123456789"
                End If
                SixthTextBox.Text = ""
            Case 2
                If entry.PasswordText.Trim = "" Then
                    ThirdTextBox.Text = ""
                Else
                    ThirdTextBox.Text = "123456789"
                End If
                SixthTextBox.Text = ""
            Case 3
                If entry.PasswordText.Trim = "" Then
                    ThirdTextBox.Text = ""
                Else
                    ThirdTextBox.Text = "123456789"
                End If
                SixthTextBox.Text = ""
            Case 4
                ' Uses the non-short-circuit And, so both sides are checked. The box is left empty
                ' only when the stored password is blank and no first password is waiting to be
                ' saved on this form.
                If entry.PasswordText.Trim = "" And Me._firstPassword = "" Then
                    ThirdTextBox.Text = ""
                Else
                    ThirdTextBox.Text = "123456789"
                End If
                If entry.PasswordExtra.Trim = "" Then
                    SixthTextBox.Text = ""
                Else
                    SixthTextBox.Text = "123456789"
                End If
            ' For a mode outside 0 to 4 it only shows an error, and both password boxes keep
            ' whatever text they had.
            Case Else
                MessageBox.Show("Dest.Bcodetype Error" + vbNewLine + vbNewLine + "CmpressMode=" + CStr(entry.CmpMode) + vbNewLine, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select

        ' Saving and switching read their values from the controls, but later displays come from
        ' this held entry.
        _currentDestination = entry 'この画面で操作している項目を保持（切換や終了時にはコント゛から取込、表示は本項目から行う）

        ' The codes are compared after DefaultProfile.ExtractKey, so two codes with the same
        ' extracted key count as the default destination. A blank code never matches. A StatusText
        ' of "1" on the default ticks OptionFourCheck.
        If entry.EntryCode.Trim <> "" And ArchiveHelper.DefaultProfile.ExtractKey(entry.EntryCode.Trim) = ArchiveHelper.DefaultProfile.ExtractKey(_defaultDestination.EntryCode.Trim) Then
            OptionThreeCheck.Checked = True
            If _defaultDestination.StatusText = "1" Then
                OptionFourCheck.Checked = True
            Else
                OptionFourCheck.Checked = False
            End If
        Else
            OptionThreeCheck.Checked = False
            OptionFourCheck.Checked = False
        End If
    End Sub

    Private Sub ShowInfoDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebugMenuItem.Click
        My.Forms.EncryptionMethodForm.ShowDialog()
    End Sub

    Private Sub OnMethodSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecondComboBox.SelectedIndexChanged
        ' GetCipherIndex reads the mode number from the combo, using the current
        ' CompressSelectMode, and the panels follow that number.
        SetCompressMode(AppStartup.GetCipherIndex(SecondComboBox, AppSettings.ActiveOptions.CompressSelectMode))
    End Sub

    ''' <summary>
    ''' Mode 0 hides both password panels, modes 1 to 3 show the first only, and mode 4 shows both.
    ''' An unknown mode shows an error and leaves the visibility as it was.
    ''' </summary>
    Private Sub SetCompressMode(ByVal mode As Integer)
        Select Case mode
            Case 0 '標準設定
                SetPasswordPanels(False, False)
            Case 1 'Zip Pw1
                SetPasswordPanels(True, False)
            Case 2 'Zip Pw2
                SetPasswordPanels(True, False)
            Case 3 'Zip Pw3
                SetPasswordPanels(True, False)
            Case 4 'Zip(Pw3,windows)
                SetPasswordPanels(True, True)
            Case Else
                MessageBox.Show("CmpressMode Error" + vbNewLine + vbNewLine + "CmpressMode=" + CStr(mode) + vbNewLine, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select
    End Sub

    ''' <summary>
    ''' showFirst controls the first password's text box, label and button, and showSecond controls
    ''' the same three for the second password.
    ''' </summary>
    Private Sub SetPasswordPanels(ByVal showFirst As Boolean, ByVal showSecond As Boolean)
        ThirdTextBox.Visible = showFirst
        ThirdLabel.Visible = showFirst
        SecondButton.Visible = showFirst

        SixthTextBox.Visible = showSecond
        EighteenthLabel.Visible = showSecond
        FifteenthButton.Visible = showSecond
    End Sub

    ''' <summary>
    ''' A single click on the first password box opens the password dialog. The box only ever shows
    ''' a placeholder, so it is not used for typing.
    ''' </summary>
    Private Sub OnSetFirstPasswordClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ThirdTextBox.MouseClick
        SetFirstPassword()
    End Sub

    Private Sub OnSetFirstPasswordButton(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecondButton.Click
        SetFirstPassword()
    End Sub

    ''' <summary>
    ''' Gets a new first password from the dialog. For modes below 4 it saves at once. For mode 4 it
    ''' only holds the password until the second one is set.
    ''' </summary>
    Private Sub SetFirstPassword()

        Dim result As Integer = 0
        ' A new Random is made on each call and is used only to suggest a default password length.
        Dim rng As New Random

        ' Both held passwords are cleared first. If the dialog is cancelled, nothing is left
        ' pending, so a later Apply in a password mode fails the password check.
        _firstPassword = ""
        _pendingPassword = ""

        ' The two built-in names cannot have a password, so the dialog is never opened for them.
        If FirstComboBox.Text.Trim = "標準設定" Or FirstComboBox.Text.Trim = "Zip(PWなし)" Then
            MessageBox.Show("標準設定は、パスワードを設定できません。" + vbCrLf + vbCrLf + "設定したい場合、別途、名称を付けて登録して下さい。" + vbCrLf, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim lockLevel As Integer
        ' Reads a numeric setting for the destination code built from the controls. A value of 7
        ' or more is treated as locked.
        lockLevel = AppSettings.ReadIntSetting(ArchiveHelper.ReadFromControls(FirstComboBox, FolderPathBox))
        If lockLevel >= 7 Then
            MessageBox.Show("この項目は、ロックされているので、" + vbCrLf + vbCrLf + "変更、登録できません。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim passwordForm As New PasswordSettingsForm2
        passwordForm.Title = "相手先 第一パスワード設定"
        passwordForm.CurrentPassword = ""
        passwordForm.ShowGeneratorOptions = True
        ' Random.Next excludes its upper bound, so the suggested length is from 27 to 56.
        passwordForm.DefaultDigits = rng.Next(27, 57)
        passwordForm.PasswordMode = 0
        passwordForm.MinimumLength = 4
        passwordForm.ShowDialog()
        ' A ResultCode above 0 means the dialog was accepted. The result and the new password are
        ' read before the dialog is disposed.
        result = passwordForm.ResultCode
        Dim newPassword As String = passwordForm.NewPassword
        passwordForm.Dispose()

        If result > 0 Then
            _firstPassword = newPassword
            ThirdTextBox.Text = "123456789"

            Dim cipherIndex As Integer
            cipherIndex = AppStartup.GetCipherIndex(SecondComboBox, AppSettings.ActiveOptions.CompressSelectMode)
            ' Modes below 4 need no second password, so the entry is saved straight away.
            If cipherIndex < 4 Then
                result = SaveDestination(_firstPassword, _pendingPassword)

                ' The memo sits in OutputDirectory and is named from the code. For a code "ABC"
                ' the path is OutputDirectory + "\Fcode_ABC.txt".
                Dim memoPath As String = AppStartup.OutputDirectory + "\Fcode_" + ArchiveHelper.ReadFromControls(FirstComboBox, FolderPathBox) + ".txt"
                ' Earlier copies of the memo are rotated, with a count of 3, before the new lines
                ' are appended.
                _fileWriter.RotateBackupsUnchecked(memoPath, 3)
                ' Each memo line is written in shift_jis. The lines hold the setting name, the
                ' password as plain text, the mode description and the HardwareChangeNotice text.
                _fileWriter.AppendLogLine(memoPath, "設定名    = " + ArchiveHelper.ReadFromControls(FirstComboBox, FolderPathBox), True, False, "shift_jis")
                _fileWriter.AppendLogLine(memoPath, "パスワ－ド= " + _firstPassword, True, False, "shift_jis")
                _fileWriter.AppendLogLine(memoPath, "圧縮暗号化= " + AppSettings.ConvertCmpModeToString(AppStartup.GetCipherIndex(SecondComboBox, AppSettings.ActiveOptions.CompressSelectMode)), True, False, "shift_jis")
                _fileWriter.AppendLogLine(memoPath, HardwareChangeNotice, True, False, "shift_jis")
                ' Opens the memo with the program the shell has registered for .txt files.
                System.Diagnostics.Process.Start(memoPath)
                MessageBox.Show("パスワード設定完了。" + vbCrLf, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The held passwords are cleared after a save so that a later Apply does not save
                ' them again.
                _firstPassword = ""
                _pendingPassword = ""
                If CloseAfterSave = 1 Then
                    Me.Close()
                End If
            ElseIf cipherIndex = 4 Then
                ' In mode 4 the new first password goes into the held entry. The entry's existing
                ' second password is copied into _pendingPassword, so an Apply with only a new
                ' first password still has both passwords.
                _currentDestination.PasswordText = newPassword
                _pendingPassword = _currentDestination.PasswordExtra
            End If

        End If

    End Sub

    ''' <summary>
    ''' This box opens the dialog on a double click, while the first password box uses a single
    ''' click.
    ''' </summary>
    Private Sub OnSetSecondPasswordClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SixthTextBox.MouseDoubleClick
        SetSecondPassword()
    End Sub

    Private Sub OnSetSecondPasswordButton(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FifteenthButton.Click
        SetSecondPassword()
    End Sub

    ''' <summary>
    ''' Gets the second password, which only mode 4 uses. It saves both passwords together, and only
    ''' when mode 4 is selected.
    ''' </summary>
    Private Sub SetSecondPassword()

        Dim result As Integer = 0
        Dim rng As New Random

        _pendingPassword = ""

        If FirstComboBox.Text.Trim = "標準設定" Or FirstComboBox.Text.Trim = "Zip(PWなし)" Then
            MessageBox.Show("標準設定は、パスワードを設定できません。" + vbCrLf + vbCrLf + "設定したい場合、別途、名称を付けて登録して下さい。" + vbCrLf, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim lockLevel As Integer
        lockLevel = AppSettings.ReadIntSetting(ArchiveHelper.ReadFromControls(FirstComboBox, FolderPathBox))
        If lockLevel >= 7 Then
            MessageBox.Show("この項目は、ロックされているので、" + vbCrLf + vbCrLf + "変更、登録できません。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' _firstPassword is cleared at the start of SetFirstPassword and set only when that dialog
        ' is accepted. So on this form the first password must be set before the second one.
        If _firstPassword = "" Then
            MessageBox.Show("第一パスワードが登録されていません。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim passwordForm As New PasswordSettingsForm2
        passwordForm.Title = "相手先 第二パスワード設定"
        passwordForm.CurrentPassword = ""
        passwordForm.ShowGeneratorOptions = True
        ' Next(27, 73) suggests a length from 27 to 72, a wider range than for the first password.
        passwordForm.DefaultDigits = rng.Next(27, 73)
        passwordForm.PasswordMode = 0
        passwordForm.MinimumLength = 4
        passwordForm.ShowDialog()
        result = passwordForm.ResultCode
        Dim newPassword As String = passwordForm.NewPassword
        passwordForm.Dispose()

        If result > 0 Then
            _pendingPassword = newPassword
            SixthTextBox.Text = "123456789"

            If AppStartup.GetCipherIndex(SecondComboBox, AppSettings.ActiveOptions.CompressSelectMode) = 4 Then
                ' Both held passwords go to SaveDestination, which rejects the save if either one
                ' is blank.
                result = SaveDestination(_firstPassword, _pendingPassword)

                Dim memoPath As String = AppStartup.OutputDirectory + "\Fcode_" + ArchiveHelper.ReadFromControls(FirstComboBox, FolderPathBox) + ".txt"
                _fileWriter.RotateBackupsUnchecked(memoPath, 3)
                _fileWriter.AppendLogLine(memoPath, "設定名    = " + ArchiveHelper.ReadFromControls(FirstComboBox, FolderPathBox), True, False, "shift_jis")
                ' The memo gets trimmed passwords, but SaveDestination receives the held values as
                ' they are.
                _fileWriter.AppendLogLine(memoPath, "第一パスワ－ド= " + _firstPassword.Trim, True, False, "shift_jis")
                _fileWriter.AppendLogLine(memoPath, "第二パスワ－ド= " + _pendingPassword.Trim, True, False, "shift_jis")
                _fileWriter.AppendLogLine(memoPath, "圧縮暗号化= " + AppSettings.ConvertCmpModeToString(AppStartup.GetCipherIndex(SecondComboBox, AppSettings.ActiveOptions.CompressSelectMode)), True, False, "shift_jis")
                _fileWriter.AppendLogLine(memoPath, HardwareChangeNotice, True, False, "shift_jis")
                System.Diagnostics.Process.Start(memoPath)
                MessageBox.Show("パスワード設定完了。" + vbCrLf, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                _firstPassword = ""
                _pendingPassword = ""
                If CloseAfterSave = 1 Then
                    Me.Close()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns -1 when the file name does not start with "FcodeSet_", and otherwise the importer's
    ''' result. The options are saved and the backup list is reloaded whether or not the import
    ''' succeeds.
    ''' </summary>
    Private Function ImportPasswordFile(ByVal filePath As String) As Integer
        Dim result As Integer = 0
        Dim fileName As String = IO.Path.GetFileName(filePath)
        If fileName.IndexOf("FcodeSet_") = 0 Then
            result = PasswordFileTransfer.ImportPasswordSetFile(filePath, False)
            AppSettings.SaveOptions(AppSettings.ActiveOptions)
            LoadBackupList()
            ' When the import succeeds, End stops the program right after the message, so this
            ' function never returns in that case.
            If result > 0 Then
                FirstLabel.Text = "取込完了"
                MessageBox.Show("パスワード 取込完了" + vbCrLf + vbCrLf + _
                                "一旦、終了します。" + vbCrLf + vbCrLf + _
                                "再度、起動して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End
            Else
                FirstLabel.Text = "取込失敗"
                MessageBox.Show("パスワード設定ファイルの取り込みに失敗しました。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            MessageBox.Show("設定ファイル名が不適切です。" + vbCrLf + vbCrLf + _
                            "FcodeSet_ で始まるファイル名を指定して下さい。" + vbCrLf + vbCrLf + vbCrLf, _
                            "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If
        Return result
    End Function

    Private Sub OnFileDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim dropped As System.Object = e.Data.GetData(DataFormats.FileDrop)
        Dim droppedPath As String
        ' The drop data is indexed late-bound, and only the first dropped path is used. Any other
        ' dropped files are ignored.
        droppedPath = dropped(0)
        FirstLabel.Text = droppedPath

        Dim fileName As String = IO.Path.GetFileName(droppedPath)
        If fileName.IndexOf("FcodeSet_") = 0 Then
            Dim result As Integer = ImportPasswordFile(droppedPath)
            If result > 0 Then
                MessageBox.Show("パスワード 取込完了" + vbCrLf + vbCrLf + _
                                "一旦、終了します。" + vbCrLf + vbCrLf + _
                                "再度、起動して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Copy effect is set only for file drops. For any other data the effect stays None, and
    ''' DragDrop does not fire.
    ''' </summary>
    Private Sub OnFileDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' The version box is filled with GetSelectedCipherKey only when it gets focus while empty, so
    ''' a value already typed is kept.
    ''' </summary>
    Private Sub FillDefaultVersion(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FolderPathBox.GotFocus
        If FolderPathBox.Text.Trim = "" Then
            FolderPathBox.Text = AppStartup.GetSelectedCipherKey()
        End If
    End Sub

    ''' <summary>
    ''' The entry is loaded by the trimmed combo text. The 100 ms timer rewrites the combo text
    ''' later, after this selection-change handler has returned.
    ''' </summary>
    Private Sub OnDestinationChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirstComboBox.SelectedIndexChanged
        Dim entry As New AppSettings.CodeEntry
        AppSettings.LoadEntry(FirstComboBox.Text.Trim, entry)
        ApplyDestination(entry)
        StatusTimer.Interval = 100
        StatusTimer.Start()
    End Sub

    Private Sub OnDestinationIdle(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusTimer.Tick
        ' Stops the timer first so the rewrite runs once per selection change.
        StatusTimer.Stop()
        FirstComboBox.Text = ArchiveHelper.DefaultProfile.ExtractKey(FirstComboBox.Text)
    End Sub


    ''' <summary>
    ''' Uses the same mode-to-panel mapping as SetCompressMode. The difference is that an unknown
    ''' mode hides every password control instead of showing an error.
    ''' </summary>
    Private Sub SetPanelVisibility(ByVal mode As Integer)
        Select Case mode
            Case 0 '標準設定
                ThirdLabel.Visible = False
                ThirdTextBox.Visible = False
                SecondButton.Visible = False

                EighteenthLabel.Visible = False
                SixthTextBox.Visible = False
                FifteenthButton.Visible = False
            Case 1 'Zip Pw1
                ThirdLabel.Visible = True
                ThirdTextBox.Visible = True
                SecondButton.Visible = True

                EighteenthLabel.Visible = False
                SixthTextBox.Visible = False
                FifteenthButton.Visible = False
            Case 2 'Zip Pw2
                ThirdLabel.Visible = True
                ThirdTextBox.Visible = True
                SecondButton.Visible = True

                EighteenthLabel.Visible = False
                SixthTextBox.Visible = False
                FifteenthButton.Visible = False
            Case 3 'Zip Pw3
                ThirdLabel.Visible = True
                ThirdTextBox.Visible = True
                SecondButton.Visible = True

                EighteenthLabel.Visible = False
                SixthTextBox.Visible = False
                FifteenthButton.Visible = False
            Case 4 'Zip(Pw3,windows)
                ThirdLabel.Visible = True
                ThirdTextBox.Visible = True
                SecondButton.Visible = True

                EighteenthLabel.Visible = True
                SixthTextBox.Visible = True
                FifteenthButton.Visible = True
            Case Else
                ThirdLabel.Visible = False
                ThirdTextBox.Visible = False
                SecondButton.Visible = False

                EighteenthLabel.Visible = False
                SixthTextBox.Visible = False
                FifteenthButton.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Mode 0 saves with empty passwords and ignores any held ones. The other modes save with the
    ''' held passwords. The message and the optional close happen only after a successful save.
    ''' </summary>
    Private Sub OnApplyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FourthButton.Click
        Dim result As Integer = 0
        If AppStartup.GetCipherIndex(SecondComboBox, AppSettings.ActiveOptions.CompressSelectMode) = 0 Then '標準設定
            result = SaveDestination("", "")
        Else
            result = SaveDestination(_firstPassword, _pendingPassword)
        End If
        If result > 0 Then
            MessageBox.Show("  完了", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            If CloseAfterSave = 1 Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the controls, saves the entry and the default-destination setting, and refreshes
    ''' the screen. It returns -1 on a failed validation or a locked entry, otherwise 1.
    ''' </summary>
    Private Function SaveDestination(ByVal password1 As String, ByVal password2 As String) As Integer
        Dim entry As AppSettings.CodeEntry = Nothing
        Dim destinationCode As String
        destinationCode = ArchiveHelper.ReadFromControls(FirstComboBox, FolderPathBox)
        Dim result As Integer = 0

        ' Both the code built from the controls and the combo text must be non-blank.
        If destinationCode.Trim = "" Or FirstComboBox.Text.Trim = "" Then
            MessageBox.Show("相手先名 が指定されていません。" + vbCrLf, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If

        If SecondComboBox.Text.Trim = "" Then
            MessageBox.Show("暗号方法 が指定されていません。" + vbCrLf, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If

        ' Only "標準設定" is blocked here. "Zip(PWなし)" gets through and is handled below.
        If FirstComboBox.Text.Trim = "標準設定" Then
            MessageBox.Show("標準設定は、設定を変更できません。" + vbCrLf + vbCrLf + "設定したい場合、別途、名称を付けて登録して下さい。" + vbCrLf, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If

        ' The trimmed version text is written back to the box before it is checked.
        FolderPathBox.Text = FolderPathBox.Text.Trim
        If FolderPathBox.Text.Trim <> "" Then
            ' A version is optional, but when one is given it must pass DefaultProfile.IsNumeric.
            If Not ArchiveHelper.DefaultProfile.IsNumeric(FolderPathBox.Text.Trim) Then
                MessageBox.Show("Ver(バージョン)に、数字以外が含まれています。" + vbCrLf + vbCrLf + _
                                "数字のみで構成して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -1
            End If
        End If

        ' Modes 1 to 4 all need a first password. Mode 0 needs none.
        Select Case AppStartup.GetCipherIndex(SecondComboBox, AppSettings.ActiveOptions.CompressSelectMode)
            Case 1 'Zip Pw1
                If password1.Trim = "" Then
                    MessageBox.Show("パスワード１ が登録されていません。" + vbCrLf + vbCrLf + _
                                    "登録して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return -1
                End If
            Case 2 'Zip Pw2
                If password1.Trim = "" Then
                    MessageBox.Show("パスワード１ が登録されていません。" + vbCrLf + vbCrLf + _
                                    "登録して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return -1
                End If
            Case 3 'Zip Pw3
                If password1.Trim = "" Then
                    MessageBox.Show("パスワード１ が登録されていません。" + vbCrLf + vbCrLf + _
                                    "登録して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return -1
                End If
            Case 4 'Zip(Pw3,windows)
                If password1.Trim = "" Then
                    MessageBox.Show("パスワード１ が登録されていません。" + vbCrLf + vbCrLf + _
                                    "登録して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return -1
                End If
        End Select

        ' Only mode 4 also needs a second password.
        Select Case AppStartup.GetCipherIndex(SecondComboBox, AppSettings.ActiveOptions.CompressSelectMode)
            Case 4 'Zip(Pw3,windows)
                If password2.Trim = "" Then
                    MessageBox.Show("パスワード２ が登録されていません。" + vbCrLf + vbCrLf + _
                                    "登録して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return -1
                End If
        End Select

        ' "Zip(PWなし)" only copies its name into the entry. Nothing is saved for it.
        If FirstComboBox.Text.Trim = "Zip(PWなし)" Then
            entry.EntryCode = FirstComboBox.Text.Trim
        Else
            ' ApplyCompressMode fills the entry from the code, mode and passwords. A result of 0
            ' or less is reported as a locked entry and stops the save.
            result = AppSettings.ApplyCompressMode(entry, ArchiveHelper.ReadFromControls(FirstComboBox, FolderPathBox), AppStartup.GetCipherIndex(SecondComboBox, AppSettings.ActiveOptions.CompressSelectMode), password1, password2)
            If result > 0 Then
                ' The code is removed from the options by ArchiveHelper.RemoveItem. Then the
                ' options are saved, and then the entry.
                ArchiveHelper.RemoveItem(AppSettings.ActiveOptions, destinationCode)
                AppSettings.SaveOptions(AppSettings.ActiveOptions)
                AppSettings.SaveEntry(entry)
                _currentDestination = entry 'この画面で操作している項目を保持（切換や終了時にはコント゛から取込、表示は本項目から行う）
            Else
                MessageBox.Show("この項目は、ロックされているので、" + vbCrLf + vbCrLf + "変更、登録できません。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -1
            End If
        End If

        ' When the default check is ticked, the default destination is reset and rebuilt from this
        ' entry. Its status is "1" or "0" from OptionFourCheck, and its CmpMode is copied from the
        ' entry.
        If OptionThreeCheck.Checked Then 'デフォルト相手先設定を更新
            AppSettings.ResetEntry(_defaultDestination)
            _defaultDestination.EntryCode = entry.EntryCode
            If OptionFourCheck.Checked Then
                _defaultDestination.StatusText = "1"
            Else
                _defaultDestination.StatusText = "0"
            End If
            _defaultDestination.CmpMode = entry.CmpMode

            result = ArchiveFacade.SaveSettings(AppSettings.ActiveOptions, _defaultDestination)

        Else
            ' When the default check is not ticked and this entry was the default, the saved
            ' default settings are cleared and the default is reset.
            If entry.EntryCode.Trim = _defaultDestination.EntryCode.Trim Then 'デフォルト相手先に指定していた場合、デフォルト相手先をクリア
                ArchiveFacade.ClearSettings()
                AppSettings.ResetEntry(_defaultDestination)
            End If
        End If

        If _defaultDestination.EntryCode.Trim <> "" Then
            FirstLabel.Text = "デフォルト相手先： " + _defaultDestination.EntryCode
        Else
            FirstLabel.Text = "デフォルト相手先： (無指定)"
        End If

        ' The combo is refilled from OnlineBackupTargets. The entry is applied again, which
        ' recomputes the default check boxes. The grid is refreshed and LastDestination is
        ' updated.
        AppSettings.FillComboFromSettings(FirstComboBox, AppSettings.ActiveOptions.OnlineBackupTargets)
        ApplyDestination(entry)
        RefreshDestinationGrid()
        LastDestination = entry.EntryCode

        Return 1
    End Function

    ''' <summary>
    ''' The refresh button only calls ResetFields.
    ''' </summary>
    Private Sub OnRefreshClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SixthButton.Click
        ResetFields() '更新
    End Sub


    ''' <summary>
    ''' Reuses DeleteDestinationForm as a read-only list of generations. It is filtered by the
    ''' current code, and its delete controls are hidden.
    ''' </summary>
    Private Sub OnViewGenerationsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click
        Dim destinationCode As String = ArchiveHelper.ReadFromControls(FirstComboBox, FolderPathBox)
        Dim resultCode As Integer = 0
        Dim generationForm As New DeleteDestinationForm
        generationForm.FilterText = destinationCode
        generationForm.DeleteModeLabel.Visible = False
        generationForm.DeleteModeCombo.Visible = False
        generationForm.DeleteButton.Visible = False
        generationForm.Text = "相手先 世代表示"
        generationForm.ShowDialog()
        generationForm.Dispose()

    End Sub

    ''' <summary>
    ''' Opens the same form with its delete controls shown. DeleteResult is read before Dispose. A
    ''' value above 0 refreshes the combo, the fields and the grid.
    ''' </summary>
    Private Sub OnDeleteDestinationClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FifthButton.Click
        Dim destinationCode As String = ArchiveHelper.ReadFromControls(FirstComboBox, FolderPathBox)
        Dim resultCode As Integer = 0
        Dim deleteForm As New DeleteDestinationForm
        deleteForm.FilterText = destinationCode
        deleteForm.DeleteModeLabel.Visible = True
        deleteForm.DeleteModeCombo.Visible = True
        deleteForm.DeleteButton.Visible = True
        deleteForm.Text = "相手先 削除"
        deleteForm.ShowDialog()

        If deleteForm.DeleteResult > 0 Then
            AppSettings.FillComboFromSettings(FirstComboBox, AppSettings.ActiveOptions.OnlineBackupTargets)
            ResetFields()
            RefreshDestinationGrid()
            MessageBox.Show("  完了", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        deleteForm.Dispose()

    End Sub

    Private Sub OnGridRefresh(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EighthButton.Click
        RefreshDestinationGrid()
    End Sub


    ''' <summary>
    ''' Builds one row per name in OnlineBackupTargets. For example, "A~!B~!C" gives three rows. A
    ''' blank list still gives one row with an empty name, because Split on an empty string returns
    ''' one empty element.
    ''' </summary>
    Private Sub RefreshDestinationGrid()
        Dim names() As String = Split(AppSettings.ActiveOptions.OnlineBackupTargets.Trim, "~!")
        Dim entry As AppSettings.CodeEntry
        Dim entryName As String = ""
        Dim nameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
        Dim checkColumn As System.Windows.Forms.DataGridViewCheckBoxColumn

        MainDataGrid.Columns.Clear()

        MainDataGrid.AutoGenerateColumns = False
        MainDataGrid.AllowUserToAddRows = False

        'ColumnTextBox
        nameColumn = New DataGridViewTextBoxColumn()
        '列名を設定
        nameColumn.HeaderText = "設定名"
        'DataGridのColumnsコレクションに追加
        Me.MainDataGrid.Columns.Insert(0, nameColumn)

        ' The name column is filled first. The check column is then inserted at position 0, which
        ' moves the names to column 1, and the loops below read names from column 1.
        For rowIndex = 0 To names.Length - 1
            Me.MainDataGrid.Rows.Add(names(rowIndex))
        Next

        'ColumnChk
        checkColumn = New DataGridViewCheckBoxColumn()
        '列名を設定
        checkColumn.HeaderText = "Ck"
        'DataGridのColumnsコレクションに追加
        Me.MainDataGrid.Columns.Insert(0, checkColumn)

        MainDataGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells 'セル幅自動設定

        ' One entry object is reused for every row, and LoadEntry fills it each time.
        entry = New AppSettings.CodeEntry
        entryName = ""
        For rowIndex = 0 To Me.MainDataGrid.RowCount - 1

            entryName = Me.MainDataGrid.Item(1, rowIndex).Value
            entryName = entryName.Trim

            AppSettings.LoadEntry(entryName, entry)
            ' The check cell can be edited only for entries whose CmpTool is 0, and never for the
            ' two built-in names. All other check cells are read-only and grey (200, 200, 200).
            If entry.CmpTool = 0 And entryName.Trim <> "標準設定" And entryName.Trim <> "Zip(PWなし)" Then
                Me.MainDataGrid.Item(0, rowIndex).ReadOnly = False
                Me.MainDataGrid.Item(0, rowIndex).Style.BackColor = SystemColors.ButtonFace
            Else
                Me.MainDataGrid.Item(0, rowIndex).ReadOnly = True
                Me.MainDataGrid.Item(0, rowIndex).Style.BackColor = Color.FromArgb(200, 200, 200)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Swaps both cell values with the row above. The current cell then moves up with the row, so
    ''' repeated clicks keep moving the same row. Nothing happens on the first row.
    ''' </summary>
    Private Sub OnMoveUpClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EleventhButton.Click
        If Me.MainDataGrid.RowCount < 1 Then Exit Sub

        Dim rowIndex As Integer
        rowIndex = Me.MainDataGrid.CurrentCell.RowIndex

        If rowIndex = 0 Then
            Exit Sub
        End If

        Dim currentValues(1) As String
        Dim neighborValues(1) As String

        For col = 0 To 1
            currentValues(col) = Me.MainDataGrid.Item(col, rowIndex).Value
            neighborValues(col) = Me.MainDataGrid.Item(col, rowIndex - 1).Value
        Next

        For col = 0 To 1
            Me.MainDataGrid.Item(col, rowIndex).Value = neighborValues(col)
            Me.MainDataGrid.Item(col, rowIndex - 1).Value = currentValues(col)
        Next

        Me.MainDataGrid.CurrentCell = Me.MainDataGrid.Rows(rowIndex - 1).Cells(0)

    End Sub

    ''' <summary>
    ''' Swaps both cell values with the row below and moves the current cell down with them. Nothing
    ''' happens on the last row.
    ''' </summary>
    Private Sub OnMoveDownClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TenthButton.Click
        If Me.MainDataGrid.RowCount < 1 Then Exit Sub

        Dim rowIndex As Integer
        rowIndex = Me.MainDataGrid.CurrentCell.RowIndex

        If rowIndex = Me.MainDataGrid.RowCount - 1 Then
            Exit Sub
        End If

        Dim currentValues(1) As String
        Dim neighborValues(1) As String

        For col = 0 To 1
            currentValues(col) = Me.MainDataGrid.Item(col, rowIndex).Value
            neighborValues(col) = Me.MainDataGrid.Item(col, rowIndex + 1).Value
        Next

        For col = 0 To 1
            Me.MainDataGrid.Item(col, rowIndex).Value = neighborValues(col)
            Me.MainDataGrid.Item(col, rowIndex + 1).Value = currentValues(col)
        Next

        Me.MainDataGrid.CurrentCell = Me.MainDataGrid.Rows(rowIndex + 1).Cells(0)

    End Sub

    ''' <summary>
    ''' Joins the trimmed names from column 1 with "~!". For example, rows A and B give "A~!B". The
    ''' check column is not saved.
    ''' </summary>
    Private Sub OnSaveListClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NinthButton.Click
        Dim list As String = ""
        If Me.MainDataGrid.RowCount < 1 Then Exit Sub
        For rowIndex = 0 To Me.MainDataGrid.RowCount - 1
            If rowIndex > 0 Then
                list += "~!"
            End If
            list &= Me.MainDataGrid.Item(1, rowIndex).Value.trim
        Next
        ' The list is written to ActiveOptions only, not to the saved options. The selection is
        ' reset to "標準設定" and the backup list is reloaded.
        AppSettings.ActiveOptions.OnlineBackupTargets = list
        AppSettings.ActiveOptions.SelectedItem = "標準設定"
        Me.LoadBackupList()
        ' Clearing the columns empties the grid. RefreshDestinationGrid must run again before the
        ' grid can show the list.
        Me.MainDataGrid.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Opens the library's license page with the shell's default handler.
    ''' </summary>
    Private Sub OpenLicenseLink(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EighthLabel.Click
        System.Diagnostics.Process.Start("http://dotnetzip.codeplex.com/license")
    End Sub

    Private Sub OpenLicenseLinkAlt(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LicenseLinkLabelAlt.Click
        System.Diagnostics.Process.Start("http://dotnetzip.codeplex.com/license")
    End Sub

    Private Sub CheckLicense(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeventeenthButton.Click
        Dim registered As Boolean = LicenseModule.Register("", "")
    End Sub

End Class
