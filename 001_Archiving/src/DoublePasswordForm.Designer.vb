<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DoublePasswordForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DoublePasswordForm))
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.PasswordBox = New System.Windows.Forms.TextBox()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.ReenterLabel = New System.Windows.Forms.Label()
        Me.ReenterBox = New System.Windows.Forms.TextBox()
        Me.CompressModeCombo = New System.Windows.Forms.ComboBox()
        Me.Reenter2Label = New System.Windows.Forms.Label()
        Me.Reenter2Box = New System.Windows.Forms.TextBox()
        Me.Password2Label = New System.Windows.Forms.Label()
        Me.Password2Box = New System.Windows.Forms.TextBox()
        Me.StatusBarLabel = New System.Windows.Forms.Label()
        Me.NoPasswordButton = New System.Windows.Forms.Button()
        Me.ShowMaskCheck = New System.Windows.Forms.CheckBox()
        Me.ToolTipControl = New System.Windows.Forms.ToolTip(Me.components)
        Me.RegisterCheck = New System.Windows.Forms.CheckBox()
        Me.PartnerNameBox = New System.Windows.Forms.TextBox()
        Me.VersionBox = New System.Windows.Forms.TextBox()
        Me.PartnerNameLabel = New System.Windows.Forms.Label()
        Me.HelpRegisterLabel = New System.Windows.Forms.Label()
        Me.HelpButton = New System.Windows.Forms.Button()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.CompressMethodButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.Location = New System.Drawing.Point(237, 165)
        Me.CancelButton.Name = "btnキャンセル"
        Me.CancelButton.Size = New System.Drawing.Size(52, 20)
        Me.CancelButton.TabIndex = 2057
        Me.CancelButton.TabStop = False
        Me.CancelButton.Text = "Cancel"
        Me.ToolTipControl.SetToolTip(Me.CancelButton, "取消して、画面を閉じます。")
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(4, 165)
        Me.OkButton.Name = "btn実行"
        Me.OkButton.Size = New System.Drawing.Size(149, 20)
        Me.OkButton.TabIndex = 2058
        Me.OkButton.TabStop = False
        Me.OkButton.Text = "ＯＫ(F2)"
        Me.ToolTipControl.SetToolTip(Me.OkButton, "暗号化方法を選択します。詳細は、Helpを参照下さい。")
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'PasswordBox
        '
        Me.PasswordBox.AllowDrop = True
        Me.PasswordBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PasswordBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PasswordBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.PasswordBox.Location = New System.Drawing.Point(100, 44)
        Me.PasswordBox.Name = "txtAppPssWard"
        Me.PasswordBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordBox.Size = New System.Drawing.Size(189, 20)
        Me.PasswordBox.TabIndex = 0
        Me.ToolTipControl.SetToolTip(Me.PasswordBox, "パスワード１を入力します。")
        '
        'PasswordLabel
        '
        Me.PasswordLabel.AutoSize = True
        Me.PasswordLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PasswordLabel.ForeColor = System.Drawing.Color.Gray
        Me.PasswordLabel.Location = New System.Drawing.Point(6, 48)
        Me.PasswordLabel.Name = "LblAppPssWard"
        Me.PasswordLabel.Size = New System.Drawing.Size(91, 13)
        Me.PasswordLabel.TabIndex = 2060
        Me.PasswordLabel.Text = "パスワード１"
        Me.PasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DescriptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DescriptionLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DescriptionLabel.ForeColor = System.Drawing.Color.White
        Me.DescriptionLabel.Location = New System.Drawing.Point(0, 0)
        Me.DescriptionLabel.Name = "Lbl説明2"
        Me.DescriptionLabel.Size = New System.Drawing.Size(296, 20)
        Me.DescriptionLabel.TabIndex = 2062
        Me.DescriptionLabel.Text = "パスワード"
        Me.DescriptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ReenterLabel
        '
        Me.ReenterLabel.AutoSize = True
        Me.ReenterLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReenterLabel.ForeColor = System.Drawing.Color.Gray
        Me.ReenterLabel.Location = New System.Drawing.Point(48, 68)
        Me.ReenterLabel.Name = "Lbl再入力"
        Me.ReenterLabel.Size = New System.Drawing.Size(49, 13)
        Me.ReenterLabel.TabIndex = 2519
        Me.ReenterLabel.Text = "再入力"
        Me.ReenterLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ReenterBox
        '
        Me.ReenterBox.AllowDrop = True
        Me.ReenterBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReenterBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReenterBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.ReenterBox.Location = New System.Drawing.Point(100, 64)
        Me.ReenterBox.Name = "Txt再入力"
        Me.ReenterBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ReenterBox.Size = New System.Drawing.Size(189, 20)
        Me.ReenterBox.TabIndex = 1
        Me.ToolTipControl.SetToolTip(Me.ReenterBox, "確認の為、パスワード１を、もう一度、入力します")
        '
        'CompressModeCombo
        '
        Me.CompressModeCombo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CompressModeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CompressModeCombo.FormattingEnabled = True
        Me.CompressModeCombo.Items.AddRange(New Object() {"Zip (PW無)", "Zip (PW付)  Win7,8 解凍可", "Zip (AES256bit暗号)", "無限鍵暗号", "２重暗号"})
        Me.CompressModeCombo.Location = New System.Drawing.Point(100, 24)
        Me.CompressModeCombo.Name = "CmbCmpressMode"
        Me.CompressModeCombo.Size = New System.Drawing.Size(189, 20)
        Me.CompressModeCombo.TabIndex = 2520
        Me.CompressModeCombo.TabStop = False
        Me.ToolTipControl.SetToolTip(Me.CompressModeCombo, "圧縮暗号化方法選択します。")
        '
        'Reenter2Label
        '
        Me.Reenter2Label.AutoSize = True
        Me.Reenter2Label.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Reenter2Label.ForeColor = System.Drawing.Color.Gray
        Me.Reenter2Label.Location = New System.Drawing.Point(48, 112)
        Me.Reenter2Label.Name = "Lbl再入力2"
        Me.Reenter2Label.Size = New System.Drawing.Size(49, 13)
        Me.Reenter2Label.TabIndex = 2524
        Me.Reenter2Label.Text = "再入力"
        Me.Reenter2Label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Reenter2Box
        '
        Me.Reenter2Box.AllowDrop = True
        Me.Reenter2Box.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Reenter2Box.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Reenter2Box.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Reenter2Box.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.Reenter2Box.Location = New System.Drawing.Point(100, 108)
        Me.Reenter2Box.Name = "Txt再入力2"
        Me.Reenter2Box.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Reenter2Box.Size = New System.Drawing.Size(189, 20)
        Me.Reenter2Box.TabIndex = 3
        Me.ToolTipControl.SetToolTip(Me.Reenter2Box, "確認の為、パスワード２を、もう一度、入力します")
        '
        'Password2Label
        '
        Me.Password2Label.AutoSize = True
        Me.Password2Label.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Password2Label.ForeColor = System.Drawing.Color.Gray
        Me.Password2Label.Location = New System.Drawing.Point(6, 92)
        Me.Password2Label.Name = "LblAppPssWard2"
        Me.Password2Label.Size = New System.Drawing.Size(91, 13)
        Me.Password2Label.TabIndex = 2523
        Me.Password2Label.Text = "パスワード２"
        Me.Password2Label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Password2Box
        '
        Me.Password2Box.AllowDrop = True
        Me.Password2Box.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Password2Box.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Password2Box.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Password2Box.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.Password2Box.Location = New System.Drawing.Point(100, 88)
        Me.Password2Box.Name = "txtAppPssWard2"
        Me.Password2Box.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password2Box.Size = New System.Drawing.Size(189, 20)
        Me.Password2Box.TabIndex = 2
        Me.ToolTipControl.SetToolTip(Me.Password2Box, "パスワード２を、入力します")
        '
        'StatusBarLabel
        '
        Me.StatusBarLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusBarLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.StatusBarLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusBarLabel.ForeColor = System.Drawing.Color.Blue
        Me.StatusBarLabel.Location = New System.Drawing.Point(0, 185)
        Me.StatusBarLabel.Name = "lblStatusBar"
        Me.StatusBarLabel.Size = New System.Drawing.Size(293, 16)
        Me.StatusBarLabel.TabIndex = 2525
        Me.StatusBarLabel.Text = "12"
        '
        'NoPasswordButton
        '
        Me.NoPasswordButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NoPasswordButton.Location = New System.Drawing.Point(153, 165)
        Me.NoPasswordButton.Name = "BtnNoPassword"
        Me.NoPasswordButton.Size = New System.Drawing.Size(84, 20)
        Me.NoPasswordButton.TabIndex = 2527
        Me.NoPasswordButton.TabStop = False
        Me.NoPasswordButton.Text = "No PW (F3)"
        Me.ToolTipControl.SetToolTip(Me.NoPasswordButton, "パスワードなしの Zip の場合に選択します。")
        Me.NoPasswordButton.UseVisualStyleBackColor = True
        '
        'ShowMaskCheck
        '
        Me.ShowMaskCheck.AutoSize = True
        Me.ShowMaskCheck.Location = New System.Drawing.Point(100, 128)
        Me.ShowMaskCheck.Name = "Chkマスク表示しない"
        Me.ShowMaskCheck.Size = New System.Drawing.Size(103, 16)
        Me.ShowMaskCheck.TabIndex = 2528
        Me.ShowMaskCheck.TabStop = False
        Me.ShowMaskCheck.Text = "マスク表示しない"
        Me.ToolTipControl.SetToolTip(Me.ShowMaskCheck, "パスワードを、そのまま、表示します。")
        Me.ShowMaskCheck.UseVisualStyleBackColor = True
        '
        'RegisterCheck
        '
        Me.RegisterCheck.AutoSize = True
        Me.RegisterCheck.Location = New System.Drawing.Point(4, 128)
        Me.RegisterCheck.Name = "Chk登録"
        Me.RegisterCheck.Size = New System.Drawing.Size(93, 16)
        Me.RegisterCheck.TabIndex = 2530
        Me.RegisterCheck.TabStop = False
        Me.RegisterCheck.Text = "相手先を登録"
        Me.ToolTipControl.SetToolTip(Me.RegisterCheck, "この設定を相手先リストの登録します。相手先名を入力して下さい。")
        Me.RegisterCheck.UseVisualStyleBackColor = True
        '
        'PartnerNameBox
        '
        Me.PartnerNameBox.AllowDrop = True
        Me.PartnerNameBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PartnerNameBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PartnerNameBox.ImeMode = System.Windows.Forms.ImeMode.AlphaFull
        Me.PartnerNameBox.Location = New System.Drawing.Point(100, 144)
        Me.PartnerNameBox.Name = "Txt相手先名"
        Me.PartnerNameBox.Size = New System.Drawing.Size(116, 20)
        Me.PartnerNameBox.TabIndex = 2532
        Me.ToolTipControl.SetToolTip(Me.PartnerNameBox, "設定を登録する相手先名を入力します。")
        '
        'VersionBox
        '
        Me.VersionBox.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.VersionBox.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.VersionBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.VersionBox.Location = New System.Drawing.Point(240, 144)
        Me.VersionBox.Name = "TxtDstVer"
        Me.VersionBox.Size = New System.Drawing.Size(48, 20)
        Me.VersionBox.TabIndex = 2544
        Me.VersionBox.Text = "160599"
        Me.ToolTipControl.SetToolTip(Me.VersionBox, "相手先設定のバージョンを指定。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "例：1605  (年月使用を推奨：2016年05月の場合)")
        '
        'PartnerNameLabel
        '
        Me.PartnerNameLabel.AutoSize = True
        Me.PartnerNameLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PartnerNameLabel.ForeColor = System.Drawing.Color.Gray
        Me.PartnerNameLabel.Location = New System.Drawing.Point(44, 148)
        Me.PartnerNameLabel.Name = "Lbl相手先名"
        Me.PartnerNameLabel.Size = New System.Drawing.Size(53, 12)
        Me.PartnerNameLabel.TabIndex = 2531
        Me.PartnerNameLabel.Text = "相手先名"
        Me.PartnerNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HelpRegisterLabel
        '
        Me.HelpRegisterLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.HelpRegisterLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HelpRegisterLabel.ForeColor = System.Drawing.Color.White
        Me.HelpRegisterLabel.Location = New System.Drawing.Point(0, 148)
        Me.HelpRegisterLabel.Name = "LblHelp登録"
        Me.HelpRegisterLabel.Size = New System.Drawing.Size(38, 16)
        Me.HelpRegisterLabel.TabIndex = 2533
        Me.HelpRegisterLabel.Text = "Help"
        Me.HelpRegisterLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'HelpButton
        '
        Me.HelpButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.HelpButton.ForeColor = System.Drawing.Color.White
        Me.HelpButton.Location = New System.Drawing.Point(256, 0)
        Me.HelpButton.Name = "BtnHelp"
        Me.HelpButton.Size = New System.Drawing.Size(40, 20)
        Me.HelpButton.TabIndex = 2534
        Me.HelpButton.Text = "Help"
        Me.HelpButton.UseVisualStyleBackColor = False
        '
        'VersionLabel
        '
        Me.VersionLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.VersionLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.VersionLabel.Location = New System.Drawing.Point(216, 146)
        Me.VersionLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.VersionLabel.Name = "LblVer"
        Me.VersionLabel.Size = New System.Drawing.Size(24, 16)
        Me.VersionLabel.TabIndex = 2545
        Me.VersionLabel.Text = "Ver"
        Me.VersionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CompressMethodButton
        '
        Me.CompressMethodButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CompressMethodButton.ForeColor = System.Drawing.Color.White
        Me.CompressMethodButton.Location = New System.Drawing.Point(4, 24)
        Me.CompressMethodButton.Name = "Button1"
        Me.CompressMethodButton.Size = New System.Drawing.Size(92, 20)
        Me.CompressMethodButton.TabIndex = 2546
        Me.CompressMethodButton.Text = "圧縮暗号方法"
        Me.CompressMethodButton.UseVisualStyleBackColor = False
        '
        'DoublePasswordForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(296, 203)
        Me.Controls.Add(Me.CompressMethodButton)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.VersionBox)
        Me.Controls.Add(Me.HelpButton)
        Me.Controls.Add(Me.HelpRegisterLabel)
        Me.Controls.Add(Me.PartnerNameBox)
        Me.Controls.Add(Me.PartnerNameLabel)
        Me.Controls.Add(Me.RegisterCheck)
        Me.Controls.Add(Me.ShowMaskCheck)
        Me.Controls.Add(Me.NoPasswordButton)
        Me.Controls.Add(Me.StatusBarLabel)
        Me.Controls.Add(Me.Reenter2Label)
        Me.Controls.Add(Me.Reenter2Box)
        Me.Controls.Add(Me.Password2Label)
        Me.Controls.Add(Me.Password2Box)
        Me.Controls.Add(Me.CompressModeCombo)
        Me.Controls.Add(Me.ReenterLabel)
        Me.Controls.Add(Me.ReenterBox)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.PasswordBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Frm_パスワード_2重"
        Me.Text = "Form2"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents PasswordBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents ReenterLabel As System.Windows.Forms.Label
    Friend WithEvents ReenterBox As System.Windows.Forms.TextBox
    Friend WithEvents CompressModeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Reenter2Label As System.Windows.Forms.Label
    Friend WithEvents Reenter2Box As System.Windows.Forms.TextBox
    Friend WithEvents Password2Label As System.Windows.Forms.Label
    Friend WithEvents Password2Box As System.Windows.Forms.TextBox
    Friend WithEvents StatusBarLabel As System.Windows.Forms.Label
    Friend WithEvents NoPasswordButton As System.Windows.Forms.Button
    Friend WithEvents ShowMaskCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTipControl As System.Windows.Forms.ToolTip
    Friend WithEvents RegisterCheck As System.Windows.Forms.CheckBox
    Friend WithEvents PartnerNameLabel As System.Windows.Forms.Label
    Friend WithEvents PartnerNameBox As System.Windows.Forms.TextBox
    Friend WithEvents HelpRegisterLabel As System.Windows.Forms.Label
    Friend Shadows WithEvents HelpButton As System.Windows.Forms.Button
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents VersionBox As System.Windows.Forms.TextBox
    Friend WithEvents CompressMethodButton As System.Windows.Forms.Button
End Class
