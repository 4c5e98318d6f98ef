<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetPwMaintenanceForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusBarLabel = New System.Windows.Forms.Label()
        Me.InternetAuthLabel = New System.Windows.Forms.Label()
        Me.AuthenticateCombo = New System.Windows.Forms.ComboBox()
        Me.CompanyNameLabel = New System.Windows.Forms.Label()
        Me.CompanyNameBox = New System.Windows.Forms.TextBox()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.PasswordBox = New System.Windows.Forms.TextBox()
        Me.UrlLabel = New System.Windows.Forms.Label()
        Me.UrlBox = New System.Windows.Forms.TextBox()
        Me.BasicIdLabel = New System.Windows.Forms.Label()
        Me.BasicIdBox = New System.Windows.Forms.TextBox()
        Me.BasicPwLabel = New System.Windows.Forms.Label()
        Me.BasicPwBox = New System.Windows.Forms.TextBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.MenuBar = New System.Windows.Forms.MenuStrip()
        Me.IpAddressMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProxyMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccessLogMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasswordButton = New System.Windows.Forms.Button()
        Me.RegisterButton = New System.Windows.Forms.Button()
        Me.DismissButton = New System.Windows.Forms.Button()
        Me.BasicIdPwButton = New System.Windows.Forms.Button()
        Me.BasicPwButton = New System.Windows.Forms.Button()
        Me.ShowPasswordCheck = New System.Windows.Forms.CheckBox()
        Me.OverviewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServerInstallMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllowedIpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccessLogViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScreenHelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBarLabel
        '
        Me.StatusBarLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusBarLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.StatusBarLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusBarLabel.ForeColor = System.Drawing.Color.Blue
        Me.StatusBarLabel.Location = New System.Drawing.Point(0, 244)
        Me.StatusBarLabel.Name = "lblStatusBar"
        Me.StatusBarLabel.Size = New System.Drawing.Size(427, 24)
        Me.StatusBarLabel.TabIndex = 2527
        Me.StatusBarLabel.Text = "12"
        '
        'InternetAuthLabel
        '
        Me.InternetAuthLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InternetAuthLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InternetAuthLabel.ForeColor = System.Drawing.Color.Gray
        Me.InternetAuthLabel.Location = New System.Drawing.Point(0, 52)
        Me.InternetAuthLabel.Name = "lbl桁数"
        Me.InternetAuthLabel.Size = New System.Drawing.Size(96, 18)
        Me.InternetAuthLabel.TabIndex = 2529
        Me.InternetAuthLabel.Text = "インターネット認証"
        Me.InternetAuthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AuthenticateCombo
        '
        Me.AuthenticateCombo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AuthenticateCombo.BackColor = System.Drawing.Color.White
        Me.AuthenticateCombo.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AuthenticateCombo.ForeColor = System.Drawing.Color.Black
        Me.AuthenticateCombo.FormattingEnabled = True
        Me.AuthenticateCombo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.AuthenticateCombo.ItemHeight = 15
        Me.AuthenticateCombo.Items.AddRange(New Object() {"行わない", "認証を行う", "認証を行う。確認画面を表示"})
        Me.AuthenticateCombo.Location = New System.Drawing.Point(96, 48)
        Me.AuthenticateCombo.MaxDropDownItems = 13
        Me.AuthenticateCombo.Name = "CmbSetPw_Authenticate"
        Me.AuthenticateCombo.Size = New System.Drawing.Size(244, 23)
        Me.AuthenticateCombo.TabIndex = 2528
        Me.AuthenticateCombo.TabStop = False
        Me.AuthenticateCombo.Text = "認証を行う。確認画面を表示"
        '
        'CompanyNameLabel
        '
        Me.CompanyNameLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CompanyNameLabel.ForeColor = System.Drawing.Color.Gray
        Me.CompanyNameLabel.Location = New System.Drawing.Point(0, 76)
        Me.CompanyNameLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.CompanyNameLabel.Name = "Label32"
        Me.CompanyNameLabel.Size = New System.Drawing.Size(96, 19)
        Me.CompanyNameLabel.TabIndex = 2569
        Me.CompanyNameLabel.Text = "送付元自社名"
        Me.CompanyNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CompanyNameBox
        '
        Me.CompanyNameBox.AllowDrop = True
        Me.CompanyNameBox.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CompanyNameBox.Location = New System.Drawing.Point(96, 74)
        Me.CompanyNameBox.Name = "txtSetPw_CompanyName"
        Me.CompanyNameBox.Size = New System.Drawing.Size(332, 22)
        Me.CompanyNameBox.TabIndex = 2568
        '
        'PasswordLabel
        '
        Me.PasswordLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PasswordLabel.ForeColor = System.Drawing.Color.Gray
        Me.PasswordLabel.Location = New System.Drawing.Point(0, 100)
        Me.PasswordLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.PasswordLabel.Name = "Label1"
        Me.PasswordLabel.Size = New System.Drawing.Size(96, 19)
        Me.PasswordLabel.TabIndex = 2571
        Me.PasswordLabel.Text = "パスワード"
        Me.PasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PasswordBox
        '
        Me.PasswordBox.AllowDrop = True
        Me.PasswordBox.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PasswordBox.Location = New System.Drawing.Point(96, 98)
        Me.PasswordBox.Name = "TxtSetPw_Password"
        Me.PasswordBox.Size = New System.Drawing.Size(244, 22)
        Me.PasswordBox.TabIndex = 2570
        '
        'UrlLabel
        '
        Me.UrlLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UrlLabel.ForeColor = System.Drawing.Color.Gray
        Me.UrlLabel.Location = New System.Drawing.Point(0, 131)
        Me.UrlLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.UrlLabel.Name = "Label2"
        Me.UrlLabel.Size = New System.Drawing.Size(96, 19)
        Me.UrlLabel.TabIndex = 2573
        Me.UrlLabel.Text = "URL"
        Me.UrlLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UrlBox
        '
        Me.UrlBox.AllowDrop = True
        Me.UrlBox.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UrlBox.Location = New System.Drawing.Point(96, 129)
        Me.UrlBox.Name = "txtSetPw_URLbase"
        Me.UrlBox.Size = New System.Drawing.Size(332, 22)
        Me.UrlBox.TabIndex = 2572
        '
        'BasicIdLabel
        '
        Me.BasicIdLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BasicIdLabel.ForeColor = System.Drawing.Color.Gray
        Me.BasicIdLabel.Location = New System.Drawing.Point(0, 156)
        Me.BasicIdLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.BasicIdLabel.Name = "Label3"
        Me.BasicIdLabel.Size = New System.Drawing.Size(96, 19)
        Me.BasicIdLabel.TabIndex = 2575
        Me.BasicIdLabel.Text = "Basic認証ID"
        Me.BasicIdLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BasicIdBox
        '
        Me.BasicIdBox.AllowDrop = True
        Me.BasicIdBox.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BasicIdBox.Location = New System.Drawing.Point(96, 154)
        Me.BasicIdBox.Name = "txtSetPw_BasicID"
        Me.BasicIdBox.Size = New System.Drawing.Size(244, 22)
        Me.BasicIdBox.TabIndex = 2574
        '
        'BasicPwLabel
        '
        Me.BasicPwLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BasicPwLabel.ForeColor = System.Drawing.Color.Gray
        Me.BasicPwLabel.Location = New System.Drawing.Point(0, 180)
        Me.BasicPwLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.BasicPwLabel.Name = "Label4"
        Me.BasicPwLabel.Size = New System.Drawing.Size(96, 19)
        Me.BasicPwLabel.TabIndex = 2577
        Me.BasicPwLabel.Text = "Basic認証PW"
        Me.BasicPwLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BasicPwBox
        '
        Me.BasicPwBox.AllowDrop = True
        Me.BasicPwBox.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BasicPwBox.Location = New System.Drawing.Point(96, 178)
        Me.BasicPwBox.Name = "TxtSetPw_BasicPW"
        Me.BasicPwBox.Size = New System.Drawing.Size(244, 22)
        Me.BasicPwBox.TabIndex = 2576
        '
        'TitleLabel
        '
        Me.TitleLabel.BackColor = System.Drawing.Color.Navy
        Me.TitleLabel.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.White
        Me.TitleLabel.Location = New System.Drawing.Point(0, 24)
        Me.TitleLabel.Name = "Label5"
        Me.TitleLabel.Size = New System.Drawing.Size(428, 24)
        Me.TitleLabel.TabIndex = 2578
        Me.TitleLabel.Text = "パスワード設定ファイル  インターネット認証  設定"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MenuBar
        '
        Me.MenuBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IpAddressMenu, Me.ProxyMenu, Me.AccessLogMenu, Me.HelpMenu})
        Me.MenuBar.Location = New System.Drawing.Point(0, 0)
        Me.MenuBar.Name = "MenuStrip1"
        Me.MenuBar.Size = New System.Drawing.Size(429, 24)
        Me.MenuBar.TabIndex = 2579
        Me.MenuBar.Text = "MenuStrip1"
        '
        'IpAddressMenu
        '
        Me.IpAddressMenu.Name = "TSMSetIPadress"
        Me.IpAddressMenu.Size = New System.Drawing.Size(80, 20)
        Me.IpAddressMenu.Text = "許可 IP設定"
        '
        'ProxyMenu
        '
        Me.ProxyMenu.Name = "TSMProxy"
        Me.ProxyMenu.Size = New System.Drawing.Size(73, 20)
        Me.ProxyMenu.Text = "Proxy設定"
        '
        'AccessLogMenu
        '
        Me.AccessLogMenu.Name = "TSMアクセスログ表示"
        Me.AccessLogMenu.Size = New System.Drawing.Size(98, 20)
        Me.AccessLogMenu.Text = "アクセスログ表示"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OverviewMenu, Me.ScreenHelpMenu, Me.ServerInstallMenu, Me.AllowedIpMenu, Me.AccessLogViewMenu})
        Me.HelpMenu.Name = "TSMHelp"
        Me.HelpMenu.Size = New System.Drawing.Size(44, 20)
        Me.HelpMenu.Text = "Help"
        '
        'PasswordButton
        '
        Me.PasswordButton.Location = New System.Drawing.Point(344, 96)
        Me.PasswordButton.Name = "BtnPW設定_Pw"
        Me.PasswordButton.Size = New System.Drawing.Size(84, 24)
        Me.PasswordButton.TabIndex = 2580
        Me.PasswordButton.TabStop = False
        Me.PasswordButton.Text = "PW 設定"
        Me.PasswordButton.UseVisualStyleBackColor = True
        '
        'RegisterButton
        '
        Me.RegisterButton.Location = New System.Drawing.Point(0, 220)
        Me.RegisterButton.Name = "Btn登録"
        Me.RegisterButton.Size = New System.Drawing.Size(324, 20)
        Me.RegisterButton.TabIndex = 2581
        Me.RegisterButton.Text = "登録"
        Me.RegisterButton.UseVisualStyleBackColor = True
        '
        'DismissButton
        '
        Me.DismissButton.Location = New System.Drawing.Point(328, 220)
        Me.DismissButton.Name = "Btnキャンセル"
        Me.DismissButton.Size = New System.Drawing.Size(96, 20)
        Me.DismissButton.TabIndex = 2582
        Me.DismissButton.Text = "キャンセル"
        Me.DismissButton.UseVisualStyleBackColor = True
        '
        'BasicIdPwButton
        '
        Me.BasicIdPwButton.Location = New System.Drawing.Point(344, 152)
        Me.BasicIdPwButton.Name = "BtnBtnPW設定_BasicID"
        Me.BasicIdPwButton.Size = New System.Drawing.Size(84, 24)
        Me.BasicIdPwButton.TabIndex = 2583
        Me.BasicIdPwButton.TabStop = False
        Me.BasicIdPwButton.Text = "PW 設定"
        Me.BasicIdPwButton.UseVisualStyleBackColor = True
        '
        'BasicPwButton
        '
        Me.BasicPwButton.Location = New System.Drawing.Point(344, 176)
        Me.BasicPwButton.Name = "BtnBtnPW設定_BasicPW"
        Me.BasicPwButton.Size = New System.Drawing.Size(84, 24)
        Me.BasicPwButton.TabIndex = 2584
        Me.BasicPwButton.TabStop = False
        Me.BasicPwButton.Text = "PW 設定"
        Me.BasicPwButton.UseVisualStyleBackColor = True
        '
        'ShowPasswordCheck
        '
        Me.ShowPasswordCheck.AutoSize = True
        Me.ShowPasswordCheck.Location = New System.Drawing.Point(96, 200)
        Me.ShowPasswordCheck.Name = "Chkパスワード表示"
        Me.ShowPasswordCheck.Size = New System.Drawing.Size(95, 16)
        Me.ShowPasswordCheck.TabIndex = 2585
        Me.ShowPasswordCheck.Text = "パスワード表示"
        Me.ShowPasswordCheck.UseVisualStyleBackColor = True
        '
        'OverviewMenu
        '
        Me.OverviewMenu.Name = "TSMSetPw_Gaiyou"
        Me.OverviewMenu.Size = New System.Drawing.Size(163, 22)
        Me.OverviewMenu.Text = "概要"
        '
        'ServerInstallMenu
        '
        Me.ServerInstallMenu.Name = "TSMSetPw_Server"
        Me.ServerInstallMenu.Size = New System.Drawing.Size(163, 22)
        Me.ServerInstallMenu.Text = "サーバ インストール"
        '
        'AllowedIpMenu
        '
        Me.AllowedIpMenu.Name = "TSMSetPw_kyoka"
        Me.AllowedIpMenu.Size = New System.Drawing.Size(163, 22)
        Me.AllowedIpMenu.Text = "許可IPの設定"
        '
        'AccessLogViewMenu
        '
        Me.AccessLogViewMenu.Name = "TSMSetPw_Access"
        Me.AccessLogViewMenu.Size = New System.Drawing.Size(163, 22)
        Me.AccessLogViewMenu.Text = "アクセスログの表示"
        '
        'ScreenHelpMenu
        '
        Me.ScreenHelpMenu.Name = "TSMSetPw_Screen"
        Me.ScreenHelpMenu.Size = New System.Drawing.Size(163, 22)
        Me.ScreenHelpMenu.Text = "画面の説明"
        '
        'SetPwMaintenanceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(429, 269)
        Me.Controls.Add(Me.ShowPasswordCheck)
        Me.Controls.Add(Me.BasicPwButton)
        Me.Controls.Add(Me.BasicIdPwButton)
        Me.Controls.Add(Me.DismissButton)
        Me.Controls.Add(Me.RegisterButton)
        Me.Controls.Add(Me.PasswordButton)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.BasicPwLabel)
        Me.Controls.Add(Me.BasicPwBox)
        Me.Controls.Add(Me.BasicIdLabel)
        Me.Controls.Add(Me.BasicIdBox)
        Me.Controls.Add(Me.UrlLabel)
        Me.Controls.Add(Me.UrlBox)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.PasswordBox)
        Me.Controls.Add(Me.CompanyNameLabel)
        Me.Controls.Add(Me.CompanyNameBox)
        Me.Controls.Add(Me.InternetAuthLabel)
        Me.Controls.Add(Me.AuthenticateCombo)
        Me.Controls.Add(Me.StatusBarLabel)
        Me.Controls.Add(Me.MenuBar)
        Me.MainMenuStrip = Me.MenuBar
        Me.Name = "Frm_SetPwMaintenance"
        Me.Text = "インターネット認証 設定画面"
        Me.MenuBar.ResumeLayout(False)
        Me.MenuBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StatusBarLabel As System.Windows.Forms.Label
    Friend WithEvents InternetAuthLabel As System.Windows.Forms.Label
    Friend WithEvents AuthenticateCombo As System.Windows.Forms.ComboBox
    Friend WithEvents CompanyNameLabel As System.Windows.Forms.Label
    Friend WithEvents CompanyNameBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordBox As System.Windows.Forms.TextBox
    Friend WithEvents UrlLabel As System.Windows.Forms.Label
    Friend WithEvents UrlBox As System.Windows.Forms.TextBox
    Friend WithEvents BasicIdLabel As System.Windows.Forms.Label
    Friend WithEvents BasicIdBox As System.Windows.Forms.TextBox
    Friend WithEvents BasicPwLabel As System.Windows.Forms.Label
    Friend WithEvents BasicPwBox As System.Windows.Forms.TextBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents MenuBar As System.Windows.Forms.MenuStrip
    Friend WithEvents IpAddressMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProxyMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasswordButton As System.Windows.Forms.Button
    Friend WithEvents RegisterButton As System.Windows.Forms.Button
    Friend WithEvents DismissButton As System.Windows.Forms.Button
    Friend WithEvents BasicIdPwButton As System.Windows.Forms.Button
    Friend WithEvents BasicPwButton As System.Windows.Forms.Button
    Friend WithEvents ShowPasswordCheck As System.Windows.Forms.CheckBox
    Friend WithEvents AccessLogMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OverviewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServerInstallMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllowedIpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AccessLogViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScreenHelpMenu As System.Windows.Forms.ToolStripMenuItem

End Class
