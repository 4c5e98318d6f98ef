''' <summary>
''' Edits and saves the internet authentication settings: a mode chosen from a combo box, a sender
''' company name, a send password, a URL, and a Basic authentication ID and password. On load, the
''' form copies the values from AppSettings.ActiveOptions into the controls. Registering validates
''' them, writes them back into those same option fields and saves. Three buttons open
''' PasswordSettingsForm2 to generate or enter a value for one box. Menu items edit the IP
''' permission file, the help index settings, fetch the access log and show help, all using the
''' options as last saved rather than the unsaved text in the boxes.
''' </summary>
Public Class SetPwMaintenanceForm
    ''' <summary>
    ''' Stays 0 unless registering succeeds, which sets it to 1 just before closing; Cancel resets
    ''' it to 0, so the caller can read it after the dialog closes.
    ''' </summary>
    Public Confirmed As Integer = 0

    Public Sub New()
        InitializeComponent()
        ' BtnSetting_BasicID_Click has no Handles clause, so this AddHandler is its only link to
        ' the button's Click event.
        AddHandler BasicIdPwButton.Click, AddressOf BtnSetting_BasicID_Click
    End Sub

    Private Sub SetPwMaintenanceForm_Load(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) Handles MyBase.Load

        ' Centres the form on the working area using integer division, e.g. a 1920-pixel-wide area
        ' and a 600-pixel-wide form give x = (1920 - 600) \ 2 = 660.
        Dim intW As Integer = Windows.Forms.SystemInformation.WorkingArea.Width
        Dim intH As Integer = Windows.Forms.SystemInformation.WorkingArea.Height

        Me.Location = New System.Drawing.Point((intW - Me.Width) \ 2, _
                                               (intH - Me.Height) \ 2)

        Call subDisp_Item()

        'PW再設定
        ShowPasswordCheck.Checked = True
        ShowPasswordCheck.Checked = False

        Exit Sub

    End Sub

    Private Sub SetPwMaintenanceForm_FormClosing(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub BtnCreateKeyRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterButton.Click
        Dim Local_Rtn As Integer = 0
        Dim Client_Rtn As Integer = 0

        ' Returns a DialogResult, held here as an Integer; anything other than Yes stops without
        ' saving.
        Local_Rtn = MessageBox.Show("登録しますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If Local_Rtn <> DialogResult.Yes Then
            Exit Sub
        End If

        ' subData_Set returns -1 after a validation error, with focus moved to the bad field, and
        ' 1 after saving; only a positive result marks the form confirmed and closes it.
        Client_Rtn = subData_Set()

        If Client_Rtn < 1 Then
            Exit Sub
        End If

        Confirmed = 1

        Call Me.Close()

    End Sub

    Private Function subData_Set() As Integer
        Dim iSelectIdx As Integer

        iSelectIdx = AuthenticateCombo.SelectedIndex

        ' Index 0 skips all checks, so an empty company name, password or URL is saved as is; any
        ' later index requires all three. The Basic ID and password are never required.
        If iSelectIdx > 0 Then
            If Me.CompanyNameBox.Text.Trim = "" Then
                Call MessageBox.Show("送付元自社名を入力して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                CompanyNameBox.Focus()
                Return -1
            End If

            If Me.PasswordBox.Text.Trim = "" Then
                Call MessageBox.Show("パスワードを入力して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                PasswordBox.Focus()
                Return -1
            End If

            If Me.UrlBox.Text.Trim = "" Then
                Call MessageBox.Show("URL を入力して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                UrlBox.Focus()
                Return -1
            End If
        End If

        ' The selected index is stored as its decimal string, e.g. index 2 becomes "2", and
        ' subDisp_Item turns it back with Val. Every text is stored trimmed.
        AppSettings.ActiveOptions.ExcludeFilter = AuthenticateCombo.SelectedIndex.ToString
        AppSettings.ActiveOptions.IncludeFilter = CompanyNameBox.Text.Trim
        AppSettings.ActiveOptions.TempFolderPath = PasswordBox.Text.Trim

        AppSettings.ActiveOptions.LogFolderPath = UrlBox.Text.Trim
        AppSettings.ActiveOptions.LogFileName = BasicIdBox.Text.Trim
        AppSettings.ActiveOptions.ConfigFileName = BasicPwBox.Text.Trim

        'インターネット認証設定ファイル
        Call AppSettings.SaveOptions(AppSettings.ActiveOptions)

        Return 1
    End Function

    Private Sub BtnCancell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DismissButton.Click
        Confirmed = 0

        Call Me.Close()
    End Sub

    Private Sub subDisp_Item()

        ' Val returns 0 for an empty or non-numeric string, which selects the first item; any
        ' other stored number must be a valid item index for the combo.
        AuthenticateCombo.SelectedIndex = CInt(Val(AppSettings.ActiveOptions.ExcludeFilter))

        CompanyNameBox.Text = AppSettings.ActiveOptions.IncludeFilter
        PasswordBox.Text = AppSettings.ActiveOptions.TempFolderPath

        UrlBox.Text = AppSettings.ActiveOptions.LogFolderPath
        BasicIdBox.Text = AppSettings.ActiveOptions.LogFileName
        BasicPwBox.Text = AppSettings.ActiveOptions.ConfigFileName

        StatusBarLabel.Text = ""

    End Sub

    Private Sub chkPassword表示_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowPasswordCheck.CheckedChanged

        Dim Work_Char As String = ""

        ' When checked, the three boxes get an empty mask character so their text shows; when
        ' unchecked, they get an asterisk.
        If ShowPasswordCheck.Checked = True Then
            Work_Char = ""
        Else
            Work_Char = "*"
        End If

        PasswordBox.PasswordChar = CChar(Work_Char)
        BasicIdBox.PasswordChar = CChar(Work_Char)
        BasicPwBox.PasswordChar = CChar(Work_Char)

    End Sub

    Private Sub BtnSetting_Pw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasswordButton.Click
        Dim rnd As New Random
        Dim GetPw As String = ""
        Dim wC As PasswordSettingsForm2
        Dim wRtn As Integer = 0

        GetPw = ""

        wC = New PasswordSettingsForm2
        wC.Title = "送付パスワード設定"
        wC.CurrentPassword = ""
        wC.ShowGeneratorOptions = True
        ' Random.Next excludes the upper bound, so the suggested length is 25 to 29 characters; a
        ' new time-seeded Random is created on each click.
        wC.DefaultDigits = rnd.Next(25, 30)
        wC.PasswordMode = 0
        wC.MinimumLength = 4

        wC.ShowDialog()

        ' Reads the result and the new value before Dispose; the box changes only when the code is
        ' positive and the value is not empty, so a cancelled dialog leaves the text alone.
        wRtn = wC.ResultCode
        GetPw = wC.NewPassword

        wC.Dispose()

        If wRtn > 0 Then
            If GetPw.Length > 0 Then
                Me.PasswordBox.Text = GetPw
            End If
        End If

    End Sub

    Private Sub BtnSetting_BasicID_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim rnd As New Random
        Dim GetPw As String = ""
        Dim wC As PasswordSettingsForm2
        Dim wRtn As Integer = 0

        GetPw = ""

        wC = New PasswordSettingsForm2
        wC.Title = "Basic認証 ID 設定"
        wC.CurrentPassword = ""
        wC.ShowGeneratorOptions = True
        ' Suggests a 6 to 11 character ID, because the upper bound of Next is excluded.
        wC.DefaultDigits = rnd.Next(6, 12)
        wC.PasswordMode = 0
        wC.MinimumLength = 4

        wC.ShowDialog()

        wRtn = wC.ResultCode
        GetPw = wC.NewPassword

        wC.Dispose()

        ' Replaces the Basic ID only on a positive result with a non-empty value.
        If wRtn > 0 Then
            If GetPw.Length > 0 Then
                Me.BasicIdBox.Text = GetPw
            End If
        End If

    End Sub

    Private Sub BtnSetting_BasicPW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BasicPwButton.Click
        Dim rnd As New Random
        Dim GetPw As String = ""
        Dim wC As PasswordSettingsForm2
        Dim wRtn As Integer = 0

        GetPw = ""

        wC = New PasswordSettingsForm2
        wC.Title = "Basic認証 PW 設定"
        wC.CurrentPassword = ""
        wC.ShowGeneratorOptions = True
        ' Same dialog setup as the Basic ID button, with a suggested length of 6 to 11.
        wC.DefaultDigits = rnd.Next(6, 12)
        wC.PasswordMode = 0
        wC.MinimumLength = 4

        wC.ShowDialog()

        wRtn = wC.ResultCode
        GetPw = wC.NewPassword

        wC.Dispose()

        If wRtn > 0 Then
            If GetPw.Length > 0 Then
                Me.BasicPwBox.Text = GetPw
            End If
        End If

    End Sub

    Private Sub TSMSetIPadress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IpAddressMenu.Click
        Dim wRtn As Integer = 0

        ' Passes the saved URL, Basic ID and Basic password from ActiveOptions, not the current
        ' box text, so edits made since the last registration are not used; the status label is
        ' handed over for the call to update.
        wRtn = RemoteFileSync.EditPermissionFile(AppStartup.WorkDirectory,
                                                 AppSettings.ActiveOptions.LogFolderPath,
                                                 AppSettings.ActiveOptions.LogFileName,
                                                 AppSettings.ActiveOptions.ConfigFileName,
                                                 StatusBarLabel)

        ' Only a positive result is confirmed to the user.
        If wRtn > 0 Then
            Call MessageBox.Show("IPAddress 許可ファイル" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "更新完了。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub TSMProxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProxyMenu.Click
        Dim wRtn As Integer = 0

        wRtn = HelpIndexConfig.EditHelpIndexSettings(AppSettings.ActiveOptions.SelectedIndex,
                                                     AppSettings.ActiveOptions.LaunchArgs,
                                                     AppSettings.ActiveOptions.StartupScript,
                                                     AppSettings.ActiveOptions.ShellMenuText,
                                                     AppSettings.ActiveOptions.ShellMenuCommand)

        ' Any result other than -1 makes the active session reconfigure itself from the values now
        ' held in ActiveOptions.
        If wRtn <> -1 Then

            Call AppStartup.ActiveSession.Configure("",
                                                    AppSettings.ActiveOptions.SelectedIndex,
                                                    AppSettings.ActiveOptions.LaunchArgs,
                                                    AppSettings.ActiveOptions.StartupScript,
                                                    AppSettings.ActiveOptions.ShellMenuText,
                                                    "")

        End If

    End Sub

    Private Sub TSMアクセスログ表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccessLogMenu.Click
        Dim wRtn As Integer = 0

        ' Uses the saved send password, URL and Basic credentials, along with the output and work
        ' directories; the result is not checked here.
        wRtn = RemoteFileSync.DownloadAndConvertAccessLog(AppSettings.ActiveOptions.TempFolderPath,
                                                          AppStartup.OutputDirectory,
                                                          AppStartup.WorkDirectory,
                                                          AppSettings.ActiveOptions.LogFolderPath,
                                                          AppSettings.ActiveOptions.LogFileName,
                                                          AppSettings.ActiveOptions.ConfigFileName,
                                                          StatusBarLabel)

    End Sub

    Private Sub TSMSetPw_Gaiyou_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OverviewMenu.Click

        ' Each help menu item opens the help topic whose key is passed as the first argument.
        Call AppStartup.ActiveSession.DisplayHelp("SetPw_Gaiyou", Nothing, Nothing)

    End Sub

    Private Sub TSMSetPw_Server_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ServerInstallMenu.Click

        Call AppStartup.ActiveSession.DisplayHelp("SetPw_Server", Nothing, Nothing)

    End Sub

    Private Sub TSMSetPw_kyoka_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AllowedIpMenu.Click

        Call AppStartup.ActiveSession.DisplayHelp("SetPw_kyoka", Nothing, Nothing)

    End Sub

    Private Sub TSMSetPw_Access_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AccessLogViewMenu.Click

        Call AppStartup.ActiveSession.DisplayHelp("SetPw_Access", Nothing, Nothing)

    End Sub
End Class
