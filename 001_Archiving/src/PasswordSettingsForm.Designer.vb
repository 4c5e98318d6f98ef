<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PasswordSettingsForm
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
        Me.SettingTabs = New System.Windows.Forms.TabControl
        Me.BasicSettingsTab = New System.Windows.Forms.TabPage
        Me.PasswordDigitsComboBox = New System.Windows.Forms.ComboBox
        Me.FileCountHintLabel = New System.Windows.Forms.Label
        Me.FileCountLabel = New System.Windows.Forms.Label
        Me.FileCountTextBox = New System.Windows.Forms.TextBox
        Me.FileNameBaseTextBox = New System.Windows.Forms.TextBox
        Me.FileNameLabel = New System.Windows.Forms.Label
        Me.FileNameTextBox = New System.Windows.Forms.TextBox
        Me.OperationLabel = New System.Windows.Forms.Label
        Me.OperationComboBox = New System.Windows.Forms.ComboBox
        Me.DigitsHintLabel = New System.Windows.Forms.Label
        Me.BasicSettingsTitleLabel = New System.Windows.Forms.Label
        Me.PasswordHintLabel = New System.Windows.Forms.Label
        Me.AutoCreateButton = New System.Windows.Forms.Button
        Me.PasswordLabel = New System.Windows.Forms.Label
        Me.PasswordTextBox = New System.Windows.Forms.TextBox
        Me.HelpUrlCheckBox = New System.Windows.Forms.CheckBox
        Me.HelpUrlLabel = New System.Windows.Forms.Label
        Me.HelpUrlTextBox = New System.Windows.Forms.TextBox
        Me.EffectiveDateDayLabel = New System.Windows.Forms.Label
        Me.EffectiveDateLabel = New System.Windows.Forms.Label
        Me.EffectiveDateComboBox = New System.Windows.Forms.ComboBox
        Me.DefaultPartnerLabel = New System.Windows.Forms.Label
        Me.PartnerLabel = New System.Windows.Forms.Label
        Me.IndividualSettingComboBox = New System.Windows.Forms.ComboBox
        Me.MailTab = New System.Windows.Forms.TabPage
        Me.UnusedTab = New System.Windows.Forms.TabPage
        Me.DeveloperTab = New System.Windows.Forms.TabPage
        Me.ReleaseKeyGroup = New System.Windows.Forms.GroupBox
        Me.ReleaseKeySeparatorLabel1 = New System.Windows.Forms.Label
        Me.ReleaseKeySeparatorLabel2 = New System.Windows.Forms.Label
        Me.ReleaseKeySeparatorLabel3 = New System.Windows.Forms.Label
        Me.ReleaseKeyTextBox4 = New System.Windows.Forms.TextBox
        Me.ReleaseKeyTextBox3 = New System.Windows.Forms.TextBox
        Me.ReleaseKeyTextBox2 = New System.Windows.Forms.TextBox
        Me.ReleaseKeyTextBox1 = New System.Windows.Forms.TextBox
        Me.ReleaseKeyLabel = New System.Windows.Forms.Label
        Me.NameTextBox = New System.Windows.Forms.TextBox
        Me.NameLabel = New System.Windows.Forms.Label
        Me.FixFileNameCheckBox = New System.Windows.Forms.CheckBox
        Me.OkButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.StatusBarLabel = New System.Windows.Forms.Label
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.HelpMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InternetAuthMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingTabs.SuspendLayout()
        Me.BasicSettingsTab.SuspendLayout()
        Me.DeveloperTab.SuspendLayout()
        Me.ReleaseKeyGroup.SuspendLayout()
        Me.MainMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'SettingTabs
        '
        Me.SettingTabs.Controls.Add(Me.BasicSettingsTab)
        Me.SettingTabs.Controls.Add(Me.MailTab)
        Me.SettingTabs.Controls.Add(Me.UnusedTab)
        Me.SettingTabs.Controls.Add(Me.DeveloperTab)
        Me.SettingTabs.Location = New System.Drawing.Point(0, 28)
        Me.SettingTabs.Name = "TabControl1"
        Me.SettingTabs.SelectedIndex = 0
        Me.SettingTabs.Size = New System.Drawing.Size(484, 296)
        Me.SettingTabs.TabIndex = 0
        '
        'BasicSettingsTab
        '
        Me.BasicSettingsTab.Controls.Add(Me.PasswordDigitsComboBox)
        Me.BasicSettingsTab.Controls.Add(Me.FileCountHintLabel)
        Me.BasicSettingsTab.Controls.Add(Me.FileCountLabel)
        Me.BasicSettingsTab.Controls.Add(Me.FileCountTextBox)
        Me.BasicSettingsTab.Controls.Add(Me.FileNameBaseTextBox)
        Me.BasicSettingsTab.Controls.Add(Me.FileNameLabel)
        Me.BasicSettingsTab.Controls.Add(Me.FileNameTextBox)
        Me.BasicSettingsTab.Controls.Add(Me.OperationLabel)
        Me.BasicSettingsTab.Controls.Add(Me.OperationComboBox)
        Me.BasicSettingsTab.Controls.Add(Me.DigitsHintLabel)
        Me.BasicSettingsTab.Controls.Add(Me.BasicSettingsTitleLabel)
        Me.BasicSettingsTab.Controls.Add(Me.PasswordHintLabel)
        Me.BasicSettingsTab.Controls.Add(Me.AutoCreateButton)
        Me.BasicSettingsTab.Controls.Add(Me.PasswordLabel)
        Me.BasicSettingsTab.Controls.Add(Me.PasswordTextBox)
        Me.BasicSettingsTab.Controls.Add(Me.HelpUrlCheckBox)
        Me.BasicSettingsTab.Controls.Add(Me.HelpUrlLabel)
        Me.BasicSettingsTab.Controls.Add(Me.HelpUrlTextBox)
        Me.BasicSettingsTab.Controls.Add(Me.EffectiveDateDayLabel)
        Me.BasicSettingsTab.Controls.Add(Me.EffectiveDateLabel)
        Me.BasicSettingsTab.Controls.Add(Me.EffectiveDateComboBox)
        Me.BasicSettingsTab.Controls.Add(Me.DefaultPartnerLabel)
        Me.BasicSettingsTab.Controls.Add(Me.PartnerLabel)
        Me.BasicSettingsTab.Controls.Add(Me.IndividualSettingComboBox)
        Me.BasicSettingsTab.Location = New System.Drawing.Point(4, 22)
        Me.BasicSettingsTab.Name = "基本設定"
        Me.BasicSettingsTab.Padding = New System.Windows.Forms.Padding(3)
        Me.BasicSettingsTab.Size = New System.Drawing.Size(476, 270)
        Me.BasicSettingsTab.TabIndex = 0
        Me.BasicSettingsTab.Text = "基本設定"
        Me.BasicSettingsTab.UseVisualStyleBackColor = True
        '
        'PasswordDigitsComboBox
        '
        Me.PasswordDigitsComboBox.AllowDrop = True
        Me.PasswordDigitsComboBox.BackColor = System.Drawing.Color.White
        Me.PasswordDigitsComboBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PasswordDigitsComboBox.ForeColor = System.Drawing.Color.Black
        Me.PasswordDigitsComboBox.FormattingEnabled = True
        Me.PasswordDigitsComboBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.PasswordDigitsComboBox.Items.AddRange(New Object() {"4", "5", "6", "7", "8"})
        Me.PasswordDigitsComboBox.Location = New System.Drawing.Point(160, 110)
        Me.PasswordDigitsComboBox.Name = "CmbPwFileDigits"
        Me.PasswordDigitsComboBox.Size = New System.Drawing.Size(40, 23)
        Me.PasswordDigitsComboBox.TabIndex = 2585
        Me.PasswordDigitsComboBox.TabStop = False
        Me.PasswordDigitsComboBox.Text = "4"
        '
        'FileCountHintLabel
        '
        Me.FileCountHintLabel.AutoSize = True
        Me.FileCountHintLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FileCountHintLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.FileCountHintLabel.Location = New System.Drawing.Point(136, 140)
        Me.FileCountHintLabel.Name = "Label17"
        Me.FileCountHintLabel.Size = New System.Drawing.Size(194, 11)
        Me.FileCountHintLabel.TabIndex = 2584
        Me.FileCountHintLabel.Text = "同一ファイル名で、異なった FileID の作成数"
        '
        'FileCountLabel
        '
        Me.FileCountLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FileCountLabel.ForeColor = System.Drawing.Color.Gray
        Me.FileCountLabel.Location = New System.Drawing.Point(4, 134)
        Me.FileCountLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.FileCountLabel.Name = "Label15"
        Me.FileCountLabel.Size = New System.Drawing.Size(60, 19)
        Me.FileCountLabel.TabIndex = 2583
        Me.FileCountLabel.Text = "作成数"
        Me.FileCountLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FileCountTextBox
        '
        Me.FileCountTextBox.AllowDrop = True
        Me.FileCountTextBox.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.FileCountTextBox.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FileCountTextBox.Location = New System.Drawing.Point(68, 132)
        Me.FileCountTextBox.Name = "TxtFileCnt"
        Me.FileCountTextBox.Size = New System.Drawing.Size(60, 22)
        Me.FileCountTextBox.TabIndex = 2582
        Me.FileCountTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FileNameBaseTextBox
        '
        Me.FileNameBaseTextBox.AllowDrop = True
        Me.FileNameBaseTextBox.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.FileNameBaseTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.FileNameBaseTextBox.Enabled = False
        Me.FileNameBaseTextBox.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FileNameBaseTextBox.Location = New System.Drawing.Point(68, 160)
        Me.FileNameBaseTextBox.Name = "TxtFileName_base"
        Me.FileNameBaseTextBox.Size = New System.Drawing.Size(76, 15)
        Me.FileNameBaseTextBox.TabIndex = 2581
        Me.FileNameBaseTextBox.Text = "FcodeSet_"
        '
        'FileNameLabel
        '
        Me.FileNameLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FileNameLabel.ForeColor = System.Drawing.Color.Gray
        Me.FileNameLabel.Location = New System.Drawing.Point(4, 158)
        Me.FileNameLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.FileNameLabel.Name = "Label16"
        Me.FileNameLabel.Size = New System.Drawing.Size(60, 19)
        Me.FileNameLabel.TabIndex = 2580
        Me.FileNameLabel.Text = "File Name"
        Me.FileNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FileNameTextBox
        '
        Me.FileNameTextBox.AllowDrop = True
        Me.FileNameTextBox.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.FileNameTextBox.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FileNameTextBox.Location = New System.Drawing.Point(148, 156)
        Me.FileNameTextBox.Name = "TxtFileName"
        Me.FileNameTextBox.Size = New System.Drawing.Size(124, 22)
        Me.FileNameTextBox.TabIndex = 2579
        Me.FileNameTextBox.Text = "yymmdd_hhmmss"
        '
        'OperationLabel
        '
        Me.OperationLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OperationLabel.ForeColor = System.Drawing.Color.Gray
        Me.OperationLabel.Location = New System.Drawing.Point(12, 42)
        Me.OperationLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.OperationLabel.Name = "Label14"
        Me.OperationLabel.Size = New System.Drawing.Size(52, 19)
        Me.OperationLabel.TabIndex = 2576
        Me.OperationLabel.Text = "操作"
        Me.OperationLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'OperationComboBox
        '
        Me.OperationComboBox.AllowDrop = True
        Me.OperationComboBox.BackColor = System.Drawing.Color.White
        Me.OperationComboBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OperationComboBox.ForeColor = System.Drawing.Color.Black
        Me.OperationComboBox.FormattingEnabled = True
        Me.OperationComboBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.OperationComboBox.Items.AddRange(New Object() {"設定、更新", "削除", "ダミー(何もしない)"})
        Me.OperationComboBox.Location = New System.Drawing.Point(68, 40)
        Me.OperationComboBox.Name = "Cmboperation"
        Me.OperationComboBox.Size = New System.Drawing.Size(196, 23)
        Me.OperationComboBox.TabIndex = 2575
        Me.OperationComboBox.TabStop = False
        '
        'DigitsHintLabel
        '
        Me.DigitsHintLabel.AutoSize = True
        Me.DigitsHintLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DigitsHintLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DigitsHintLabel.Location = New System.Drawing.Point(268, 122)
        Me.DigitsHintLabel.Name = "Label13"
        Me.DigitsHintLabel.Size = New System.Drawing.Size(149, 11)
        Me.DigitsHintLabel.TabIndex = 2574
        Me.DigitsHintLabel.Text = "半角英数のみ（推奨：数字のみ）"
        '
        'BasicSettingsTitleLabel
        '
        Me.BasicSettingsTitleLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BasicSettingsTitleLabel.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BasicSettingsTitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BasicSettingsTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.BasicSettingsTitleLabel.Name = "Label12"
        Me.BasicSettingsTitleLabel.Size = New System.Drawing.Size(476, 36)
        Me.BasicSettingsTitleLabel.TabIndex = 2573
        Me.BasicSettingsTitleLabel.Text = "パスワード設定ファイル 基本設定"
        Me.BasicSettingsTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PasswordHintLabel
        '
        Me.PasswordHintLabel.AutoSize = True
        Me.PasswordHintLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PasswordHintLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PasswordHintLabel.Location = New System.Drawing.Point(268, 108)
        Me.PasswordHintLabel.Name = "Label11"
        Me.PasswordHintLabel.Size = New System.Drawing.Size(204, 11)
        Me.PasswordHintLabel.TabIndex = 2572
        Me.PasswordHintLabel.Text = "設定ファイルを取込む時に、入力するパスワード"
        '
        'AutoCreateButton
        '
        Me.AutoCreateButton.Location = New System.Drawing.Point(200, 110)
        Me.AutoCreateButton.Name = "Btn自動作成"
        Me.AutoCreateButton.Size = New System.Drawing.Size(64, 22)
        Me.AutoCreateButton.TabIndex = 2571
        Me.AutoCreateButton.Text = "自動作成"
        Me.AutoCreateButton.UseVisualStyleBackColor = True
        '
        'PasswordLabel
        '
        Me.PasswordLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PasswordLabel.ForeColor = System.Drawing.Color.Gray
        Me.PasswordLabel.Location = New System.Drawing.Point(4, 112)
        Me.PasswordLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.PasswordLabel.Name = "Label2"
        Me.PasswordLabel.Size = New System.Drawing.Size(60, 19)
        Me.PasswordLabel.TabIndex = 2570
        Me.PasswordLabel.Text = "パスワード"
        Me.PasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.AllowDrop = True
        Me.PasswordTextBox.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PasswordTextBox.Location = New System.Drawing.Point(68, 110)
        Me.PasswordTextBox.Name = "txtPassword"
        Me.PasswordTextBox.Size = New System.Drawing.Size(92, 22)
        Me.PasswordTextBox.TabIndex = 2569
        Me.PasswordTextBox.Text = "1234-5678"
        '
        'HelpUrlCheckBox
        '
        Me.HelpUrlCheckBox.AutoSize = True
        Me.HelpUrlCheckBox.Location = New System.Drawing.Point(68, 222)
        Me.HelpUrlCheckBox.Name = "ChkHelpURL"
        Me.HelpUrlCheckBox.Size = New System.Drawing.Size(130, 16)
        Me.HelpUrlCheckBox.TabIndex = 2568
        Me.HelpUrlCheckBox.Text = "HelpURLをセットする。"
        Me.HelpUrlCheckBox.UseVisualStyleBackColor = True
        '
        'HelpUrlLabel
        '
        Me.HelpUrlLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HelpUrlLabel.ForeColor = System.Drawing.Color.Gray
        Me.HelpUrlLabel.Location = New System.Drawing.Point(12, 244)
        Me.HelpUrlLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.HelpUrlLabel.Name = "Label32"
        Me.HelpUrlLabel.Size = New System.Drawing.Size(52, 19)
        Me.HelpUrlLabel.TabIndex = 2567
        Me.HelpUrlLabel.Text = "HelpURL"
        Me.HelpUrlLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HelpUrlTextBox
        '
        Me.HelpUrlTextBox.AllowDrop = True
        Me.HelpUrlTextBox.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HelpUrlTextBox.Location = New System.Drawing.Point(68, 242)
        Me.HelpUrlTextBox.Name = "txtHelpURL"
        Me.HelpUrlTextBox.Size = New System.Drawing.Size(392, 22)
        Me.HelpUrlTextBox.TabIndex = 2566
        '
        'EffectiveDateDayLabel
        '
        Me.EffectiveDateDayLabel.AutoSize = True
        Me.EffectiveDateDayLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.EffectiveDateDayLabel.Location = New System.Drawing.Point(132, 95)
        Me.EffectiveDateDayLabel.Name = "Label10"
        Me.EffectiveDateDayLabel.Size = New System.Drawing.Size(17, 12)
        Me.EffectiveDateDayLabel.TabIndex = 2565
        Me.EffectiveDateDayLabel.Text = "日"
        '
        'EffectiveDateLabel
        '
        Me.EffectiveDateLabel.AutoSize = True
        Me.EffectiveDateLabel.ForeColor = System.Drawing.Color.Gray
        Me.EffectiveDateLabel.Location = New System.Drawing.Point(11, 92)
        Me.EffectiveDateLabel.Name = "Label9"
        Me.EffectiveDateLabel.Size = New System.Drawing.Size(53, 12)
        Me.EffectiveDateLabel.TabIndex = 2564
        Me.EffectiveDateLabel.Text = "有効期限"
        '
        'EffectiveDateComboBox
        '
        Me.EffectiveDateComboBox.AllowDrop = True
        Me.EffectiveDateComboBox.BackColor = System.Drawing.Color.White
        Me.EffectiveDateComboBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EffectiveDateComboBox.ForeColor = System.Drawing.Color.Black
        Me.EffectiveDateComboBox.FormattingEnabled = True
        Me.EffectiveDateComboBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.EffectiveDateComboBox.Items.AddRange(New Object() {"3", "7", "14", "30", "90", "180", "365", "1825"})
        Me.EffectiveDateComboBox.Location = New System.Drawing.Point(68, 87)
        Me.EffectiveDateComboBox.Name = "CmbEffectiveDate"
        Me.EffectiveDateComboBox.Size = New System.Drawing.Size(60, 23)
        Me.EffectiveDateComboBox.TabIndex = 2563
        Me.EffectiveDateComboBox.TabStop = False
        Me.EffectiveDateComboBox.Text = "14"
        '
        'DefaultPartnerLabel
        '
        Me.DefaultPartnerLabel.AutoSize = True
        Me.DefaultPartnerLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DefaultPartnerLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DefaultPartnerLabel.Location = New System.Drawing.Point(268, 67)
        Me.DefaultPartnerLabel.Name = "Label8"
        Me.DefaultPartnerLabel.Size = New System.Drawing.Size(188, 11)
        Me.DefaultPartnerLabel.TabIndex = 2562
        Me.DefaultPartnerLabel.Text = "デフォルト相手先を指定（空の設定しない）"
        '
        'PartnerLabel
        '
        Me.PartnerLabel.AutoSize = True
        Me.PartnerLabel.ForeColor = System.Drawing.Color.Gray
        Me.PartnerLabel.Location = New System.Drawing.Point(11, 68)
        Me.PartnerLabel.Name = "Label4"
        Me.PartnerLabel.Size = New System.Drawing.Size(53, 12)
        Me.PartnerLabel.TabIndex = 2561
        Me.PartnerLabel.Text = "Dt相手先"
        '
        'IndividualSettingComboBox
        '
        Me.IndividualSettingComboBox.AllowDrop = True
        Me.IndividualSettingComboBox.BackColor = System.Drawing.Color.White
        Me.IndividualSettingComboBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IndividualSettingComboBox.ForeColor = System.Drawing.Color.Black
        Me.IndividualSettingComboBox.FormattingEnabled = True
        Me.IndividualSettingComboBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.IndividualSettingComboBox.Items.AddRange(New Object() {"c:\#!\", "元の場所"})
        Me.IndividualSettingComboBox.Location = New System.Drawing.Point(68, 63)
        Me.IndividualSettingComboBox.Name = "Cmb設定名_個別"
        Me.IndividualSettingComboBox.Size = New System.Drawing.Size(196, 23)
        Me.IndividualSettingComboBox.TabIndex = 2560
        Me.IndividualSettingComboBox.TabStop = False
        '
        'MailTab
        '
        Me.MailTab.Location = New System.Drawing.Point(4, 22)
        Me.MailTab.Name = "Mail"
        Me.MailTab.Padding = New System.Windows.Forms.Padding(3)
        Me.MailTab.Size = New System.Drawing.Size(476, 270)
        Me.MailTab.TabIndex = 1
        Me.MailTab.Text = "・"
        Me.MailTab.UseVisualStyleBackColor = True
        '
        'UnusedTab
        '
        Me.UnusedTab.Location = New System.Drawing.Point(4, 22)
        Me.UnusedTab.Name = "TabPage3"
        Me.UnusedTab.Size = New System.Drawing.Size(476, 270)
        Me.UnusedTab.TabIndex = 2
        Me.UnusedTab.Text = "・"
        Me.UnusedTab.UseVisualStyleBackColor = True
        '
        'DeveloperTab
        '
        Me.DeveloperTab.Controls.Add(Me.ReleaseKeyGroup)
        Me.DeveloperTab.Location = New System.Drawing.Point(4, 22)
        Me.DeveloperTab.Name = "開発者用"
        Me.DeveloperTab.Size = New System.Drawing.Size(476, 270)
        Me.DeveloperTab.TabIndex = 3
        Me.DeveloperTab.Text = "・"
        Me.DeveloperTab.UseVisualStyleBackColor = True
        '
        'ReleaseKeyGroup
        '
        Me.ReleaseKeyGroup.Controls.Add(Me.ReleaseKeySeparatorLabel1)
        Me.ReleaseKeyGroup.Controls.Add(Me.ReleaseKeySeparatorLabel2)
        Me.ReleaseKeyGroup.Controls.Add(Me.ReleaseKeySeparatorLabel3)
        Me.ReleaseKeyGroup.Controls.Add(Me.ReleaseKeyTextBox4)
        Me.ReleaseKeyGroup.Controls.Add(Me.ReleaseKeyTextBox3)
        Me.ReleaseKeyGroup.Controls.Add(Me.ReleaseKeyTextBox2)
        Me.ReleaseKeyGroup.Controls.Add(Me.ReleaseKeyTextBox1)
        Me.ReleaseKeyGroup.Controls.Add(Me.ReleaseKeyLabel)
        Me.ReleaseKeyGroup.Controls.Add(Me.NameTextBox)
        Me.ReleaseKeyGroup.Controls.Add(Me.NameLabel)
        Me.ReleaseKeyGroup.Controls.Add(Me.FixFileNameCheckBox)
        Me.ReleaseKeyGroup.Location = New System.Drawing.Point(16, 36)
        Me.ReleaseKeyGroup.Name = "GrB解除キー"
        Me.ReleaseKeyGroup.Size = New System.Drawing.Size(388, 112)
        Me.ReleaseKeyGroup.TabIndex = 2540
        Me.ReleaseKeyGroup.TabStop = False
        Me.ReleaseKeyGroup.Text = " 解除キー "
        '
        'ReleaseKeySeparatorLabel1
        '
        Me.ReleaseKeySeparatorLabel1.AutoSize = True
        Me.ReleaseKeySeparatorLabel1.Location = New System.Drawing.Point(120, 52)
        Me.ReleaseKeySeparatorLabel1.Name = "Label7"
        Me.ReleaseKeySeparatorLabel1.Size = New System.Drawing.Size(11, 12)
        Me.ReleaseKeySeparatorLabel1.TabIndex = 2550
        Me.ReleaseKeySeparatorLabel1.Text = "-"
        '
        'ReleaseKeySeparatorLabel2
        '
        Me.ReleaseKeySeparatorLabel2.AutoSize = True
        Me.ReleaseKeySeparatorLabel2.Location = New System.Drawing.Point(180, 52)
        Me.ReleaseKeySeparatorLabel2.Name = "Label6"
        Me.ReleaseKeySeparatorLabel2.Size = New System.Drawing.Size(11, 12)
        Me.ReleaseKeySeparatorLabel2.TabIndex = 2549
        Me.ReleaseKeySeparatorLabel2.Text = "-"
        '
        'ReleaseKeySeparatorLabel3
        '
        Me.ReleaseKeySeparatorLabel3.AutoSize = True
        Me.ReleaseKeySeparatorLabel3.Location = New System.Drawing.Point(240, 52)
        Me.ReleaseKeySeparatorLabel3.Name = "Label5"
        Me.ReleaseKeySeparatorLabel3.Size = New System.Drawing.Size(11, 12)
        Me.ReleaseKeySeparatorLabel3.TabIndex = 2548
        Me.ReleaseKeySeparatorLabel3.Text = "-"
        '
        'ReleaseKeyTextBox4
        '
        Me.ReleaseKeyTextBox4.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReleaseKeyTextBox4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.ReleaseKeyTextBox4.Location = New System.Drawing.Point(252, 44)
        Me.ReleaseKeyTextBox4.Name = "txt解除キー04"
        Me.ReleaseKeyTextBox4.Size = New System.Drawing.Size(48, 22)
        Me.ReleaseKeyTextBox4.TabIndex = 2547
        '
        'ReleaseKeyTextBox3
        '
        Me.ReleaseKeyTextBox3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReleaseKeyTextBox3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.ReleaseKeyTextBox3.Location = New System.Drawing.Point(192, 44)
        Me.ReleaseKeyTextBox3.Name = "txt解除キー03"
        Me.ReleaseKeyTextBox3.Size = New System.Drawing.Size(48, 22)
        Me.ReleaseKeyTextBox3.TabIndex = 2544
        '
        'ReleaseKeyTextBox2
        '
        Me.ReleaseKeyTextBox2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReleaseKeyTextBox2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.ReleaseKeyTextBox2.Location = New System.Drawing.Point(132, 44)
        Me.ReleaseKeyTextBox2.Name = "txt解除キー02"
        Me.ReleaseKeyTextBox2.Size = New System.Drawing.Size(48, 22)
        Me.ReleaseKeyTextBox2.TabIndex = 2543
        '
        'ReleaseKeyTextBox1
        '
        Me.ReleaseKeyTextBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReleaseKeyTextBox1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.ReleaseKeyTextBox1.Location = New System.Drawing.Point(72, 44)
        Me.ReleaseKeyTextBox1.Name = "txt解除キー01"
        Me.ReleaseKeyTextBox1.Size = New System.Drawing.Size(48, 22)
        Me.ReleaseKeyTextBox1.TabIndex = 2542
        '
        'ReleaseKeyLabel
        '
        Me.ReleaseKeyLabel.AutoSize = True
        Me.ReleaseKeyLabel.ForeColor = System.Drawing.Color.Gray
        Me.ReleaseKeyLabel.Location = New System.Drawing.Point(16, 48)
        Me.ReleaseKeyLabel.Name = "Label3"
        Me.ReleaseKeyLabel.Size = New System.Drawing.Size(49, 12)
        Me.ReleaseKeyLabel.TabIndex = 2546
        Me.ReleaseKeyLabel.Text = "解除キー"
        '
        'NameTextBox
        '
        Me.NameTextBox.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NameTextBox.Location = New System.Drawing.Point(72, 16)
        Me.NameTextBox.Name = "txt氏名"
        Me.NameTextBox.Size = New System.Drawing.Size(228, 22)
        Me.NameTextBox.TabIndex = 2541
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.ForeColor = System.Drawing.Color.Gray
        Me.NameLabel.Location = New System.Drawing.Point(36, 20)
        Me.NameLabel.Name = "Label1"
        Me.NameLabel.Size = New System.Drawing.Size(29, 12)
        Me.NameLabel.TabIndex = 2545
        Me.NameLabel.Text = "名称"
        '
        'FixFileNameCheckBox
        '
        Me.FixFileNameCheckBox.AutoSize = True
        Me.FixFileNameCheckBox.Location = New System.Drawing.Point(76, 76)
        Me.FixFileNameCheckBox.Name = "ChkOutNameFixFG"
        Me.FixFileNameCheckBox.Size = New System.Drawing.Size(122, 16)
        Me.FixFileNameCheckBox.TabIndex = 2540
        Me.FixFileNameCheckBox.Text = "ファイル名を固定する"
        Me.FixFileNameCheckBox.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(4, 326)
        Me.OkButton.Name = "BtnOK"
        Me.OkButton.Size = New System.Drawing.Size(332, 24)
        Me.OkButton.TabIndex = 40
        Me.OkButton.TabStop = False
        Me.OkButton.Text = "セットする"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(340, 326)
        Me.CancelButton.Name = "btnキャンセル"
        Me.CancelButton.Size = New System.Drawing.Size(140, 24)
        Me.CancelButton.TabIndex = 39
        Me.CancelButton.TabStop = False
        Me.CancelButton.Text = "キャンセル"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'StatusBarLabel
        '
        Me.StatusBarLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusBarLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.StatusBarLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusBarLabel.ForeColor = System.Drawing.Color.Blue
        Me.StatusBarLabel.Location = New System.Drawing.Point(4, 352)
        Me.StatusBarLabel.Name = "lblStatusBar"
        Me.StatusBarLabel.Size = New System.Drawing.Size(480, 24)
        Me.StatusBarLabel.TabIndex = 2526
        Me.StatusBarLabel.Text = "12"
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InternetAuthMenuItem, Me.HelpMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MenuStrip1"
        Me.MainMenu.Size = New System.Drawing.Size(485, 24)
        Me.MainMenu.TabIndex = 2527
        Me.MainMenu.Text = "MenuStrip1"
        '
        'HelpMenuItem
        '
        Me.HelpMenuItem.Name = "TSMHelp"
        Me.HelpMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpMenuItem.Text = "Help"
        '
        'InternetAuthMenuItem
        '
        Me.InternetAuthMenuItem.Name = "TSMインターネット認証設定"
        Me.InternetAuthMenuItem.Size = New System.Drawing.Size(131, 20)
        Me.InternetAuthMenuItem.Text = "インターネット認証 設定"
        '
        'PasswordSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(485, 375)
        Me.Controls.Add(Me.StatusBarLabel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.SettingTabs)
        Me.Controls.Add(Me.MainMenu)
        Me.MainMenuStrip = Me.MainMenu
        Me.Name = "Frm_AskPwSetingFile"
        Me.Text = "Form1"
        Me.SettingTabs.ResumeLayout(False)
        Me.BasicSettingsTab.ResumeLayout(False)
        Me.BasicSettingsTab.PerformLayout()
        Me.DeveloperTab.ResumeLayout(False)
        Me.ReleaseKeyGroup.ResumeLayout(False)
        Me.ReleaseKeyGroup.PerformLayout()
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SettingTabs As System.Windows.Forms.TabControl
    Friend WithEvents BasicSettingsTab As System.Windows.Forms.TabPage
    Friend WithEvents MailTab As System.Windows.Forms.TabPage
    Friend WithEvents UnusedTab As System.Windows.Forms.TabPage
    Friend WithEvents DeveloperTab As System.Windows.Forms.TabPage
    Friend WithEvents HelpUrlCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents HelpUrlLabel As System.Windows.Forms.Label
    Friend WithEvents HelpUrlTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EffectiveDateDayLabel As System.Windows.Forms.Label
    Friend WithEvents EffectiveDateLabel As System.Windows.Forms.Label
    Friend WithEvents EffectiveDateComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DefaultPartnerLabel As System.Windows.Forms.Label
    Friend WithEvents PartnerLabel As System.Windows.Forms.Label
    Friend WithEvents IndividualSettingComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ReleaseKeyGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ReleaseKeySeparatorLabel1 As System.Windows.Forms.Label
    Friend WithEvents ReleaseKeySeparatorLabel2 As System.Windows.Forms.Label
    Friend WithEvents ReleaseKeySeparatorLabel3 As System.Windows.Forms.Label
    Friend WithEvents ReleaseKeyTextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents ReleaseKeyTextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents ReleaseKeyTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ReleaseKeyTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ReleaseKeyLabel As System.Windows.Forms.Label
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents FixFileNameCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StatusBarLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordHintLabel As System.Windows.Forms.Label
    Friend WithEvents AutoCreateButton As System.Windows.Forms.Button
    Friend WithEvents BasicSettingsTitleLabel As System.Windows.Forms.Label
    Friend WithEvents DigitsHintLabel As System.Windows.Forms.Label
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents OperationLabel As System.Windows.Forms.Label
    Friend WithEvents OperationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FileNameLabel As System.Windows.Forms.Label
    Friend WithEvents FileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FileNameBaseTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FileCountHintLabel As System.Windows.Forms.Label
    Friend WithEvents FileCountLabel As System.Windows.Forms.Label
    Friend WithEvents FileCountTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordDigitsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents HelpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InternetAuthMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
