''' <summary>
''' SettingsForm (partner registration) and the result codes of the dialogs its callers read.
''' Forms are shown non-modally and closed by their own buttons; nothing here shows a modal box.
''' </summary>
Public Class FormsTests

    ''' <summary>
    ''' Every tab opens filled from the settings; a partner with method ２重暗号 and two passwords is
    ''' saved through SaveDestination (what 登録 runs; the click itself ends in a modal "完了" box, and
    ''' the passwords normally come from the modal PasswordSettingsForm2) and, after the options are
    ''' read back from the registry, the reopened form lists it and shows it again.
    ''' </summary>
    <Fact>
    Public Sub PartnerRegisteredInSettingsFormIsListedAfterReopening()
        SettingsJobsTests.WithSettings(
            Sub(dir)
                Dim partner = "相手先テスト'2501"
                Dim form As New SettingsForm
                form.Show()
                Try
                    For i = 0 To form.MainTabControl.TabCount - 1
                        form.MainTabControl.SelectedIndex = i
                        Application.DoEvents()
                    Next
                    Assert.Equal(6, form.MainTabControl.TabCount)
                    Assert.Equal(AppSettings.ActiveOptions.EncryptMode.ToString, form.FifthTextBox.Text)
                    Assert.Equal(AppSettings.ActiveOptions.IncludedExtensions, form.SeventhTextBox.Text)
                    Assert.Equal(AppSettings.ActiveOptions.BatProcessMode, form.SecurityModeCombo.SelectedIndex)
                    Assert.Equal(AppSettings.ActiveOptions.DestVersionType, form.ExportModeCombo.SelectedIndex)
                    Assert.Equal(AppSettings.ActiveOptions.DisplayColumns.ToString, form.ServerBox.Text)

                    form.MainTabControl.SelectedIndex = 1
                    form.FirstComboBox.Text = "相手先テスト"
                    form.FolderPathBox.Text = "2501"
                    form.SecondComboBox.SelectedIndex = 3       ' ２重暗号 (mode 4): both password rows shown
                    Assert.True(form.SixthTextBox.Visible)
                    Dim save = GetType(SettingsForm).GetMethod("SaveDestination", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
                    Assert.Equal(1, CInt(save.Invoke(form, New Object() {"第一pw-1234", "第二pw-5678"})))
                Finally
                    form.FirstButton.PerformClick()
                End Try
                Assert.True(form.IsDisposed)

                AppSettings.LoadOptions(AppSettings.ActiveOptions)
                Assert.Contains(partner, Split(AppSettings.ActiveOptions.OnlineBackupTargets, "~!"))
                Dim entry As New AppSettings.CodeEntry
                AppSettings.LoadEntry(partner, entry)
                Assert.Equal({"第一pw-1234", "第二pw-5678"}, {entry.PasswordText, entry.PasswordExtra})
                Assert.Equal(4, entry.CmpMode)

                Dim again As New SettingsForm
                again.Show()
                Try
                    Assert.Contains(partner, again.FirstComboBox.Items.Cast(Of Object).Select(Function(o) CStr(o)))
                    Dim rows = Enumerable.Range(0, again.MainDataGrid.RowCount).Select(Function(r) CStr(again.MainDataGrid.Item(1, r).Value))
                    Assert.Contains(partner, rows)
                    again.MainTabControl.SelectedIndex = 1
                    again.FirstComboBox.SelectedIndex = again.FirstComboBox.Items.IndexOf(partner)
                    Assert.Equal(3, again.SecondComboBox.SelectedIndex)
                    Assert.Equal({"123456789", "123456789"}, {again.ThirdTextBox.Text, again.SixthTextBox.Text})
                Finally
                    again.Close()
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' PasswordForm: Reset gives Result 9 or more (AppStartup's reset request), OK gives 1 and the
    ''' trimmed text. PasswordSettingsForm: セットする returns the entered values with ExitCode ≠ 0,
    ''' cancel clears them with ExitCode 0. The close/cancel buttons of the other dialogs close them
    ''' with their "nothing chosen" result.
    ''' </summary>
    <Fact>
    Public Sub DialogButtonsCloseWithTheResultsTheirCallersRead()
        Dim reset As New PasswordForm With {.ShowReset = True}
        reset.Show()
        reset.PasswordBox.Text = "abc"
        reset.ResetButton.PerformClick()
        Assert.True(reset.IsDisposed)
        Assert.True(reset.Result >= 9)

        Dim ok As New PasswordForm
        ok.Show()
        ok.PasswordBox.Text = " pw 1 "
        ok.OkButton.PerformClick()
        Assert.Equal(1, ok.Result)
        Assert.Equal("pw 1", ok.Password)

        Dim setForm As New PasswordSettingsForm With {.PartnerNames = {"相手先Ａ"}}
        setForm.Show()
        setForm.PasswordTextBox.Text = "secret-77"
        setForm.EffectiveDateComboBox.Text = "30"
        setForm.IndividualSettingComboBox.Text = "相手先Ａ"
        setForm.OperationComboBox.SelectedIndex = 1
        setForm.OkButton.PerformClick()
        Assert.True(setForm.IsDisposed)
        Assert.NotEqual(0, setForm.ExitCode)
        Assert.Equal("secret-77", setForm.Password)
        Assert.Equal(30, setForm.EffectiveDays)
        Assert.Equal("相手先Ａ", setForm.IndividualSetting)
        Assert.Equal(0, setForm.OperationMode)      ' 削除
        Assert.StartsWith("FcodeSet_", setForm.FileName)

        Dim cancelled As New PasswordSettingsForm
        cancelled.Show()
        cancelled.PasswordTextBox.Text = "secret-77"
        cancelled.CancelButton.PerformClick()
        Assert.Equal(0, cancelled.ExitCode)
        Assert.Equal("", cancelled.Password)

        Dim picker As New ListPickerForm
        picker.Show()
        picker.CancelButton.PerformClick()
        Assert.True(picker.IsDisposed)
        Assert.Equal(0, picker.SelectionResult)

        Dim pw2 As New PasswordSettingsForm2
        pw2.Show()
        pw2.CancelButton.PerformClick()
        Assert.True(pw2.IsDisposed)
        Assert.Equal(0, pw2.ResultCode)
    End Sub

End Class
