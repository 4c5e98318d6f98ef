<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ZipMainForm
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
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.OptionMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AssociateMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortcutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasswordSetFileMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndexMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KantanMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HistoryMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PartnerLabel = New System.Windows.Forms.Label()
        Me.PartnerComboBox = New System.Windows.Forms.ComboBox()
        Me.MethodLabel = New System.Windows.Forms.Label()
        Me.MethodComboBox = New System.Windows.Forms.ComboBox()
        Me.DropLabel = New System.Windows.Forms.Label()
        Me.FileSelectButton = New System.Windows.Forms.Button()
        Me.ZipInfoButton = New System.Windows.Forms.Button()
        Me.SettingsButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.MainMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionMenuItem, Me.HelpMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(424, 24)
        Me.MainMenu.TabIndex = 0
        Me.MainMenu.Text = "MenuStrip1"
        '
        'OptionMenuItem
        '
        Me.OptionMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AssociateMenuItem, Me.ShortcutMenuItem, Me.PasswordSetFileMenuItem})
        Me.OptionMenuItem.Name = "OptionMenuItem"
        Me.OptionMenuItem.Size = New System.Drawing.Size(68, 20)
        Me.OptionMenuItem.Text = "オプション"
        '
        'AssociateMenuItem
        '
        Me.AssociateMenuItem.Name = "AssociateMenuItem"
        Me.AssociateMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.AssociateMenuItem.Text = "ファイル関連付"
        '
        'ShortcutMenuItem
        '
        Me.ShortcutMenuItem.Name = "ShortcutMenuItem"
        Me.ShortcutMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.ShortcutMenuItem.Text = "ショートカット作成"
        '
        'PasswordSetFileMenuItem
        '
        Me.PasswordSetFileMenuItem.Name = "PasswordSetFileMenuItem"
        Me.PasswordSetFileMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.PasswordSetFileMenuItem.Text = "パスワード設定ファイル作成"
        '
        'HelpMenuItem
        '
        Me.HelpMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IndexMenuItem, Me.KantanMenuItem, Me.QaMenuItem, Me.HistoryMenuItem})
        Me.HelpMenuItem.Name = "HelpMenuItem"
        Me.HelpMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.HelpMenuItem.Text = "ヘルプ"
        '
        'IndexMenuItem
        '
        Me.IndexMenuItem.Name = "IndexMenuItem"
        Me.IndexMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.IndexMenuItem.Text = "目次"
        '
        'KantanMenuItem
        '
        Me.KantanMenuItem.Name = "KantanMenuItem"
        Me.KantanMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.KantanMenuItem.Text = "かんたん操作"
        '
        'QaMenuItem
        '
        Me.QaMenuItem.Name = "QaMenuItem"
        Me.QaMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.QaMenuItem.Text = "Q＆A"
        '
        'HistoryMenuItem
        '
        Me.HistoryMenuItem.Name = "HistoryMenuItem"
        Me.HistoryMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.HistoryMenuItem.Text = "更新履歴"
        '
        'PartnerLabel
        '
        Me.PartnerLabel.AutoSize = True
        Me.PartnerLabel.Location = New System.Drawing.Point(12, 38)
        Me.PartnerLabel.Name = "PartnerLabel"
        Me.PartnerLabel.Size = New System.Drawing.Size(41, 12)
        Me.PartnerLabel.TabIndex = 1
        Me.PartnerLabel.Text = "相手先"
        '
        'PartnerComboBox
        '
        Me.PartnerComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PartnerComboBox.Location = New System.Drawing.Point(100, 34)
        Me.PartnerComboBox.Name = "PartnerComboBox"
        Me.PartnerComboBox.Size = New System.Drawing.Size(312, 20)
        Me.PartnerComboBox.TabIndex = 2
        '
        'MethodLabel
        '
        Me.MethodLabel.AutoSize = True
        Me.MethodLabel.Location = New System.Drawing.Point(12, 66)
        Me.MethodLabel.Name = "MethodLabel"
        Me.MethodLabel.Size = New System.Drawing.Size(77, 12)
        Me.MethodLabel.TabIndex = 3
        Me.MethodLabel.Text = "圧縮暗号方式"
        '
        'MethodComboBox
        '
        Me.MethodComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MethodComboBox.Location = New System.Drawing.Point(100, 62)
        Me.MethodComboBox.Name = "MethodComboBox"
        Me.MethodComboBox.Size = New System.Drawing.Size(312, 20)
        Me.MethodComboBox.TabIndex = 4
        '
        'DropLabel
        '
        Me.DropLabel.AllowDrop = True
        Me.DropLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DropLabel.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DropLabel.Location = New System.Drawing.Point(12, 94)
        Me.DropLabel.Name = "DropLabel"
        Me.DropLabel.Size = New System.Drawing.Size(400, 96)
        Me.DropLabel.TabIndex = 5
        Me.DropLabel.Text = "ここにファイルをドロップ" & vbCrLf & vbCrLf & "（暗号化 ／ 復号 ／ 設定ファイル取込）"
        Me.DropLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FileSelectButton
        '
        Me.FileSelectButton.Location = New System.Drawing.Point(12, 200)
        Me.FileSelectButton.Name = "FileSelectButton"
        Me.FileSelectButton.Size = New System.Drawing.Size(94, 28)
        Me.FileSelectButton.TabIndex = 6
        Me.FileSelectButton.Text = "ファイル選択"
        Me.FileSelectButton.UseVisualStyleBackColor = True
        '
        'ZipInfoButton
        '
        Me.ZipInfoButton.Location = New System.Drawing.Point(114, 200)
        Me.ZipInfoButton.Name = "ZipInfoButton"
        Me.ZipInfoButton.Size = New System.Drawing.Size(94, 28)
        Me.ZipInfoButton.TabIndex = 7
        Me.ZipInfoButton.Text = "Zip内容"
        Me.ZipInfoButton.UseVisualStyleBackColor = True
        '
        'SettingsButton
        '
        Me.SettingsButton.Location = New System.Drawing.Point(216, 200)
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.Size = New System.Drawing.Size(94, 28)
        Me.SettingsButton.TabIndex = 8
        Me.SettingsButton.Text = "詳細設定"
        Me.SettingsButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(318, 200)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(94, 28)
        Me.CloseButton.TabIndex = 9
        Me.CloseButton.Text = "閉じる"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'StatusLabel
        '
        Me.StatusLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.StatusLabel.Location = New System.Drawing.Point(0, 238)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(424, 20)
        Me.StatusLabel.TabIndex = 10
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ZipMainForm
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 258)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.SettingsButton)
        Me.Controls.Add(Me.ZipInfoButton)
        Me.Controls.Add(Me.FileSelectButton)
        Me.Controls.Add(Me.DropLabel)
        Me.Controls.Add(Me.MethodComboBox)
        Me.Controls.Add(Me.MethodLabel)
        Me.Controls.Add(Me.PartnerComboBox)
        Me.Controls.Add(Me.PartnerLabel)
        Me.Controls.Add(Me.MainMenu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MainMenu
        Me.MaximizeBox = False
        Me.Name = "ZipMainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fcode 無限鍵暗号"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents OptionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AssociateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortcutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasswordSetFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndexMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KantanMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HistoryMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PartnerLabel As System.Windows.Forms.Label
    Friend WithEvents PartnerComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MethodLabel As System.Windows.Forms.Label
    Friend WithEvents MethodComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DropLabel As System.Windows.Forms.Label
    Friend WithEvents FileSelectButton As System.Windows.Forms.Button
    Friend WithEvents ZipInfoButton As System.Windows.Forms.Button
    Friend WithEvents SettingsButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
End Class
