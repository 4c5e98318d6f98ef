''' <summary>
''' Dialog for editing proxy settings, which hands them back through its public fields. The caller
''' fills ProxyAddress, LoginId, Password and NoProxyList before showing the form. The load handler
''' splits the stored address into host and port boxes, and each closing button writes the fields
''' back. The IE checkbox picks system-proxy mode (code 1) or an explicit proxy (code 2), and the
''' connection test passes the same codes to FileDownloader. Choosing not to use internet services
''' gives -9, while Cancel clears the fields and sets ResultCode to 0 but leaves Result unchanged.
''' </summary>
Public Class ProxySettingsForm

    Public Result As Integer = 1
    ''' <summary>
    ''' Input and output of the dialog. On exit it holds "host:port" in the explicit-proxy case, or
    ''' an empty string in every other exit path.
    ''' </summary>
    Public ProxyAddress As String = ""
    Public LoginId As String = ""
    Public Password As String = ""
    Public NoProxyList As String = ""
    Public ResultCode As Integer = 0
    ''' <summary>
    ''' Yes/No confirmation shown by NoUseButton_Click. Only a Yes answer produces the -9 exit code.
    ''' </summary>
    Public _noUseMessage As String = "今後は、このソフトが、" + vbCrLf + _
                                    "インターネットを利用したサービス（例：ヘルプ参照 ）を" + vbCrLf + _
                                    "使わないようにしますか？" + vbCrLf + vbCrLf + vbCrLf + _
                                    "注）はい を選択した場合、" + vbCrLf + _
                                    "        インターネットを利用した、" + vbCrLf + _
                                    "        機能の一部が使えなくなる可能性があります。"
    Dim mobj_Url As New AppUtilities()
    Dim mobj_Mlsn As New FileDownloader()

    Public Sub New()
        InitializeComponent()
        ' Wires the button to the same handler as the menu item, so both run Prc_Proxy_Test.
        AddHandler ProxyTestButton.Click, AddressOf ProxyTestMenuItem_Click
    End Sub


#Region "「フォームのロード」のイベント"
    Private Sub ProxySettingsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Yspt_Width As Integer = SystemInformation.WorkingArea.Width
        Dim Yspt_Height As Integer = SystemInformation.WorkingArea.Height
        ' Centres the form in the working area. For example, a 1920-wide area with a 500-wide form
        ' gives X = 710.
        Me.Location = New System.Drawing.Point((Yspt_Width - Me.Width) / 2, (Yspt_Height - Me.Height) / 2)
        ' OkButton_Click stores address & ":" & port, so the port follows the last colon.
        AddressTextBox.Text = mobj_Url.TextBeforeLast(ProxyAddress.Trim(), ":")
        PortTextBox.Text = mobj_Url.TextAfterLast(ProxyAddress.Trim, ":")


        LoginIdTextBox.Text = LoginId.Trim
        PasswordTextBox.Text = Password.Trim
        NoProxyTextBox.Text = NoProxyList.Trim

        ' Supplies a default host when none was passed in. As a result, the empty-address check in
        ' Prc_Proxy_Test only fires if the user clears the box.
        If AddressTextBox.Text.Trim = "" Then AddressTextBox.Text = "http://localhost"
        ' The form always opens in explicit-proxy mode. The previous Result is not consulted to
        ' restore system-proxy mode.
        Me.IeProxyCheckBox.Checked = False
    End Sub
#End Region

    Private Sub ProxySettingsForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub

#Region "「キャンセル」のイベント"
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click

        ProxyAddress = ""
        LoginId = ""
        Password = ""
        NoProxyList = ""
        ResultCode = 0

        Me.Close()
    End Sub
#End Region

#Region "「接続テスト」のイベント"
    Private Function Prc_Proxy_Test() As Integer

        Dim Dptz_Sever_OS As Integer = 0
        Dim Sbrt_No_Proxy As String
        Dim Ybyt_Time_SS As Integer
        Dim Sbrt_ERR_OS As Object

        Dim Sbrt_Server, Sbrt_ID, Sbrt_PW As String
        Sbrt_Server = Me.AddressTextBox.Text.Trim + ":" + Me.PortTextBox.Text.Trim
        Sbrt_ID = Me.LoginIdTextBox.Text.Trim
        Sbrt_PW = Me.PasswordTextBox.Text.Trim

        Sbrt_No_Proxy = Me.NoProxyTextBox.Text.Trim

        Ybyt_Time_SS = 0
        Sbrt_ERR_OS = ""

        '存在チェック
        If Me.IeProxyCheckBox.Checked = False And Me.AddressTextBox.Text.Trim = "" Then
            MessageBox.Show("プロキシサーバの" + vbCrLf + "アドレスが指定されていません。", _
                                "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.AddressTextBox.Focus()
            Return -1
        End If

        If Me.IeProxyCheckBox.Checked = False Then
            ' 2 = explicit proxy from the text boxes, 1 = system (IE) settings. This matches the
            ' Result codes set in OkButton_Click.
            Dptz_Sever_OS = 2
        Else
            Dptz_Sever_OS = 1
        End If


        Dim err As Integer = 0
        err = mobj_Mlsn.DownloadWithTiming(Dptz_Sever_OS, _
                                           Sbrt_Server, Sbrt_ID, Sbrt_PW, Sbrt_No_Proxy, _
                                           Sbrt_ERR_OS, Ybyt_Time_SS)

        '戻り値: 成功、失敗が返ります。
        If err > 0 Then
            MessageBox.Show("成功！" & vbCrLf & vbCrLf & _
                            "テスト時間= " & Ybyt_Time_SS & " ms", _
                                "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 1
        End If

        ' -407 mirrors the HTTP 407 Proxy Authentication Required status and gets a
        ' credentials-specific message that includes Sbrt_ERR_OS.
        If err = -407 Then
            MessageBox.Show("プロキシ認証に失敗しました。 (" & err & ")" & vbCrLf & _
                            "テスト時間= " & Ybyt_Time_SS & " ms" & vbCrLf & _
                            "" & vbCrLf & _
                            "瞬時に、このエラーが表示される場合は、" & vbCrLf & _
                            "「 Server URL 」は正しい。" & vbCrLf & _
                            "「 LoginID 又は Password 」が間違っている可能性があります。" & vbCrLf & _
                            "" & vbCrLf & Sbrt_ERR_OS, _
                                "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If
        ' Every other non-positive return, including zero, falls through to the generic error
        ' message.
        MessageBox.Show("＜＜ エラー ＞＞  " & vbCrLf & vbCrLf & _
                                "エラーが発生しました。" & vbCrLf & _
                                "テスト時間= " & Ybyt_Time_SS & " ms" & vbCrLf & _
                                "" & vbCrLf & _
                                "(" & err & ")" & Sbrt_ERR_OS, _
                                "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return -1

    End Function
#End Region

#Region "「決定」のイベント"
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click

        If Me.IeProxyCheckBox.Checked = False Then
            Result = 2
            ' This is the combined string that ProxySettingsForm_Load splits at the last colon on
            ' the next opening.
            ProxyAddress = Me.AddressTextBox.Text.Trim + ":" + Me.PortTextBox.Text.Trim
            LoginId = Me.LoginIdTextBox.Text.Trim
            Password = Me.PasswordTextBox.Text.Trim
            NoProxyList = NoProxyTextBox.Text.Trim
            ResultCode = 2
        Else
            ' In system-proxy mode the explicit values are discarded rather than kept, so
            ' reopening shows the localhost default.
            Result = 1
            ProxyAddress = ""
            LoginId = ""
            Password = ""
            NoProxyList = ""
            ResultCode = 1
        End If
        Me.Close()
    End Sub
#End Region


    Private Sub NoUseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoUseButton.Click

        Dim Dptz As Integer = MessageBox.Show(_noUseMessage, _
                                        "", MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Information, _
                                        MessageBoxDefaultButton.Button1)
        ' A No answer leaves the form open and the fields untouched.
        If Dptz = System.Windows.Forms.DialogResult.Yes Then

            Result = -9
            ProxyAddress = ""
            LoginId = ""
            Password = ""
            NoProxyList = ""
            ResultCode = -9
            Me.Close()

        End If
    End Sub

    Private Sub IeProxyCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IeProxyCheckBox.CheckedChanged
        ' The boxes are only disabled in system-proxy mode. Their text stays, and OkButton_Click
        ' ignores it in that mode.
        If IeProxyCheckBox.Checked = False Then
            Me.AddressTextBox.Enabled = True
            Me.PortTextBox.Enabled = True
            Me.LoginIdTextBox.Enabled = True
            Me.PasswordTextBox.Enabled = True
            Me.NoProxyTextBox.Enabled = True
        Else
            Me.AddressTextBox.Enabled = False
            Me.PortTextBox.Enabled = False
            Me.LoginIdTextBox.Enabled = False
            Me.PasswordTextBox.Enabled = False
            Me.NoProxyTextBox.Enabled = False
        End If
    End Sub

    Private Sub HelpMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpMenuItem.Click
        Dim Sbrt_Path_Proxy_Help As String = Application.StartupPath + "\proxy\proxy.html"
        ' The path is quoted so an install folder containing spaces still opens. The shell's .html
        ' association picks the viewer.
        System.Diagnostics.Process.Start("""" + Sbrt_Path_Proxy_Help + """")
    End Sub

    Private Sub ProxyTestMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProxyTestMenuItem.Click
        ' The 1/-1 result is not used. The test reports to the user only through its message boxes
        ' and changes no fields.
        Dim Dptz_MS As Integer = Prc_Proxy_Test()

    End Sub
End Class
