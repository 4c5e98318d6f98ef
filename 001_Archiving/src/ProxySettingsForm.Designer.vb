<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProxySettingsForm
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.StatusBarLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.AddressLabel = New System.Windows.Forms.Label()
        Me.AddressTextBox = New System.Windows.Forms.TextBox()
        Me.ProxyExampleLabel = New System.Windows.Forms.Label()
        Me.LoginIdTextBox = New System.Windows.Forms.TextBox()
        Me.LoginIdLabel = New System.Windows.Forms.Label()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.ProxyTestButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.NoUseButton = New System.Windows.Forms.Button()
        Me.IeProxyCheckBox = New System.Windows.Forms.CheckBox()
        Me.PortTextBox = New System.Windows.Forms.TextBox()
        Me.NoProxyTextBox = New System.Windows.Forms.TextBox()
        Me.AuthErrorLabel = New System.Windows.Forms.Label()
        Me.TimeoutLabel = New System.Windows.Forms.Label()
        Me.PortLabel = New System.Windows.Forms.Label()
        Me.MainMenuBar = New System.Windows.Forms.MenuStrip()
        Me.ProxyTestMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExceptionLabel = New System.Windows.Forms.Label()
        Me.MainMenuBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBarLabel
        '
        Me.StatusBarLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusBarLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.StatusBarLabel.Location = New System.Drawing.Point(0, 244)
        Me.StatusBarLabel.Name = "lblStatusBar"
        Me.StatusBarLabel.Size = New System.Drawing.Size(344, 18)
        Me.StatusBarLabel.TabIndex = 2077
        '
        'TitleLabel
        '
        Me.TitleLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TitleLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.White
        Me.TitleLabel.Location = New System.Drawing.Point(0, 24)
        Me.TitleLabel.Name = "Label2"
        Me.TitleLabel.Size = New System.Drawing.Size(348, 24)
        Me.TitleLabel.TabIndex = 2079
        Me.TitleLabel.Text = "プロキシサーバの設定"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AddressLabel
        '
        Me.AddressLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.AddressLabel.Location = New System.Drawing.Point(4, 80)
        Me.AddressLabel.Name = "Label3"
        Me.AddressLabel.Size = New System.Drawing.Size(56, 12)
        Me.AddressLabel.TabIndex = 2080
        Me.AddressLabel.Text = "アドレス"
        Me.AddressLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AddressTextBox
        '
        Me.AddressTextBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AddressTextBox.Location = New System.Drawing.Point(64, 76)
        Me.AddressTextBox.Name = "TxtAddress"
        Me.AddressTextBox.Size = New System.Drawing.Size(280, 20)
        Me.AddressTextBox.TabIndex = 0
        Me.AddressTextBox.Text = "htti"
        Me.ToolTips.SetToolTip(Me.AddressTextBox, "プロキシサーバのアドレスを指定。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "IEのプロキシ設定に記載されています。")
        '
        'ProxyExampleLabel
        '
        Me.ProxyExampleLabel.AutoSize = True
        Me.ProxyExampleLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ProxyExampleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ProxyExampleLabel.Location = New System.Drawing.Point(140, 100)
        Me.ProxyExampleLabel.Name = "Label4"
        Me.ProxyExampleLabel.Size = New System.Drawing.Size(153, 11)
        Me.ProxyExampleLabel.TabIndex = 2082
        Me.ProxyExampleLabel.Text = "プロキシ設定例：http://127.0.0.1"
        '
        'LoginIdTextBox
        '
        Me.LoginIdTextBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LoginIdTextBox.Location = New System.Drawing.Point(64, 116)
        Me.LoginIdTextBox.Name = "TxtProxy_ID"
        Me.LoginIdTextBox.Size = New System.Drawing.Size(172, 20)
        Me.LoginIdTextBox.TabIndex = 2
        Me.ToolTips.SetToolTip(Me.LoginIdTextBox, "プロキシ認証の LoginIDを指定。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "通常は、パソコンへのログインIDと同じです。")
        '
        'LoginIdLabel
        '
        Me.LoginIdLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LoginIdLabel.Location = New System.Drawing.Point(4, 120)
        Me.LoginIdLabel.Name = "Label5"
        Me.LoginIdLabel.Size = New System.Drawing.Size(56, 12)
        Me.LoginIdLabel.TabIndex = 2083
        Me.LoginIdLabel.Text = "LoginID"
        Me.LoginIdLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PasswordTextBox.Location = New System.Drawing.Point(64, 136)
        Me.PasswordTextBox.Name = "TxtProxy_PW"
        Me.PasswordTextBox.Size = New System.Drawing.Size(172, 20)
        Me.PasswordTextBox.TabIndex = 3
        Me.ToolTips.SetToolTip(Me.PasswordTextBox, "プロキシ認証の パスワードを指定。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "通常は、パソコンへのログインパスワードと同じです。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'PasswordLabel
        '
        Me.PasswordLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PasswordLabel.Location = New System.Drawing.Point(4, 140)
        Me.PasswordLabel.Name = "Label6"
        Me.PasswordLabel.Size = New System.Drawing.Size(56, 12)
        Me.PasswordLabel.TabIndex = 2085
        Me.PasswordLabel.Text = "Password"
        Me.PasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ProxyTestButton
        '
        Me.ProxyTestButton.Location = New System.Drawing.Point(4, 220)
        Me.ProxyTestButton.Name = "BtnProxyTest"
        Me.ProxyTestButton.Size = New System.Drawing.Size(92, 20)
        Me.ProxyTestButton.TabIndex = 2087
        Me.ProxyTestButton.TabStop = False
        Me.ProxyTestButton.Text = "テスト"
        Me.ToolTips.SetToolTip(Me.ProxyTestButton, "プロキシサーバの設定をテストします。")
        Me.ProxyTestButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(188, 220)
        Me.OkButton.Name = "Btn決定"
        Me.OkButton.Size = New System.Drawing.Size(96, 20)
        Me.OkButton.TabIndex = 2088
        Me.OkButton.TabStop = False
        Me.OkButton.Text = "決定"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(284, 220)
        Me.CancelButton.Name = "Btnキャンセル"
        Me.CancelButton.Size = New System.Drawing.Size(60, 20)
        Me.CancelButton.TabIndex = 2089
        Me.CancelButton.TabStop = False
        Me.CancelButton.Text = "キャンセル"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'NoUseButton
        '
        Me.NoUseButton.Location = New System.Drawing.Point(96, 220)
        Me.NoUseButton.Name = "Btn今後使用しない"
        Me.NoUseButton.Size = New System.Drawing.Size(92, 20)
        Me.NoUseButton.TabIndex = 2092
        Me.NoUseButton.TabStop = False
        Me.NoUseButton.Text = "今後使用しない"
        Me.ToolTips.SetToolTip(Me.NoUseButton, "今後、この機能を使わない場合に押します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.NoUseButton.UseVisualStyleBackColor = True
        '
        'IeProxyCheckBox
        '
        Me.IeProxyCheckBox.AutoSize = True
        Me.IeProxyCheckBox.Location = New System.Drawing.Point(64, 56)
        Me.IeProxyCheckBox.Name = "ChkProxyFG_IE"
        Me.IeProxyCheckBox.Size = New System.Drawing.Size(166, 16)
        Me.IeProxyCheckBox.TabIndex = 2093
        Me.IeProxyCheckBox.Text = "IEのプロキシ設定を使用する。"
        Me.ToolTips.SetToolTip(Me.IeProxyCheckBox, "IE のプロキシ設定を使用して接続します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "これで接続できるなら、これを選択してください。")
        Me.IeProxyCheckBox.UseVisualStyleBackColor = True
        '
        'PortTextBox
        '
        Me.PortTextBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PortTextBox.Location = New System.Drawing.Point(64, 96)
        Me.PortTextBox.Name = "TxtPort"
        Me.PortTextBox.Size = New System.Drawing.Size(72, 20)
        Me.PortTextBox.TabIndex = 1
        Me.PortTextBox.Text = "htti"
        Me.ToolTips.SetToolTip(Me.PortTextBox, "プロキシサーバのポート番号を指定。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "IEのプロキシ設定に記載されています。")
        '
        'NoProxyTextBox
        '
        Me.NoProxyTextBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NoProxyTextBox.Location = New System.Drawing.Point(64, 156)
        Me.NoProxyTextBox.Multiline = True
        Me.NoProxyTextBox.Name = "TxtNo_Proxy"
        Me.NoProxyTextBox.Size = New System.Drawing.Size(280, 32)
        Me.NoProxyTextBox.TabIndex = 2097
        Me.ToolTips.SetToolTip(Me.NoProxyTextBox, "プロキシ認証の パスワードを指定。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "通常は、パソコンへのログインパスワードと同じです。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'AuthErrorLabel
        '
        Me.AuthErrorLabel.AutoSize = True
        Me.AuthErrorLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AuthErrorLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AuthErrorLabel.Location = New System.Drawing.Point(68, 192)
        Me.AuthErrorLabel.Name = "Label7"
        Me.AuthErrorLabel.Size = New System.Drawing.Size(258, 11)
        Me.AuthErrorLabel.TabIndex = 2090
        Me.AuthErrorLabel.Text = "瞬時に失敗する時： ID 又は Password が間違っています。"
        '
        'TimeoutLabel
        '
        Me.TimeoutLabel.AutoSize = True
        Me.TimeoutLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TimeoutLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TimeoutLabel.Location = New System.Drawing.Point(68, 204)
        Me.TimeoutLabel.Name = "Label8"
        Me.TimeoutLabel.Size = New System.Drawing.Size(274, 11)
        Me.TimeoutLabel.TabIndex = 2091
        Me.TimeoutLabel.Text = "時間が掛かる場合： アドレス、ポート の指定に問題があります。"
        '
        'PortLabel
        '
        Me.PortLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PortLabel.Location = New System.Drawing.Point(4, 100)
        Me.PortLabel.Name = "Label9"
        Me.PortLabel.Size = New System.Drawing.Size(56, 12)
        Me.PortLabel.TabIndex = 2094
        Me.PortLabel.Text = "ポート"
        Me.PortLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MainMenuBar
        '
        Me.MainMenuBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProxyTestMenuItem, Me.HelpMenuItem})
        Me.MainMenuBar.Location = New System.Drawing.Point(0, 0)
        Me.MainMenuBar.Name = "MenuStrip1"
        Me.MainMenuBar.Size = New System.Drawing.Size(346, 24)
        Me.MainMenuBar.TabIndex = 2096
        Me.MainMenuBar.Text = "MenuStrip1"
        '
        'ProxyTestMenuItem
        '
        Me.ProxyTestMenuItem.Name = "TSMTest"
        Me.ProxyTestMenuItem.Size = New System.Drawing.Size(72, 20)
        Me.ProxyTestMenuItem.Text = "Proxy Test"
        '
        'HelpMenuItem
        '
        Me.HelpMenuItem.Name = "TSMHelp"
        Me.HelpMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpMenuItem.Text = "Help"
        '
        'ExceptionLabel
        '
        Me.ExceptionLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ExceptionLabel.Location = New System.Drawing.Point(4, 160)
        Me.ExceptionLabel.Name = "Label1"
        Me.ExceptionLabel.Size = New System.Drawing.Size(56, 12)
        Me.ExceptionLabel.TabIndex = 2098
        Me.ExceptionLabel.Text = "除外設定"
        Me.ExceptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ProxySettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(346, 265)
        Me.Controls.Add(Me.NoProxyTextBox)
        Me.Controls.Add(Me.ExceptionLabel)
        Me.Controls.Add(Me.PortTextBox)
        Me.Controls.Add(Me.PortLabel)
        Me.Controls.Add(Me.IeProxyCheckBox)
        Me.Controls.Add(Me.NoUseButton)
        Me.Controls.Add(Me.TimeoutLabel)
        Me.Controls.Add(Me.AuthErrorLabel)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.ProxyTestButton)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.LoginIdTextBox)
        Me.Controls.Add(Me.LoginIdLabel)
        Me.Controls.Add(Me.ProxyExampleLabel)
        Me.Controls.Add(Me.AddressTextBox)
        Me.Controls.Add(Me.AddressLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.StatusBarLabel)
        Me.Controls.Add(Me.MainMenuBar)
        Me.MainMenuStrip = Me.MainMenuBar
        Me.Name = "Frm_ProxySetting"
        Me.Text = "Proxy"
        Me.MainMenuBar.ResumeLayout(False)
        Me.MainMenuBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBarLabel As System.Windows.Forms.Label
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents AddressLabel As System.Windows.Forms.Label
    Friend WithEvents AddressTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ProxyExampleLabel As System.Windows.Forms.Label
    Friend WithEvents LoginIdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LoginIdLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents ProxyTestButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents AuthErrorLabel As System.Windows.Forms.Label
    Friend WithEvents TimeoutLabel As System.Windows.Forms.Label
    Friend WithEvents NoUseButton As System.Windows.Forms.Button
    Friend WithEvents IeProxyCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PortTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PortLabel As System.Windows.Forms.Label
    Friend WithEvents MainMenuBar As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProxyTestMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoProxyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExceptionLabel As System.Windows.Forms.Label
End Class
