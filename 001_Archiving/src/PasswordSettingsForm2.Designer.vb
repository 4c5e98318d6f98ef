<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PasswordSettingsForm2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PasswordSettingsForm2))
        Me.CurrentPasswordLabel = New System.Windows.Forms.Label()
        Me.NewPasswordLabel = New System.Windows.Forms.Label()
        Me.RetypePasswordLabel = New System.Windows.Forms.Label()
        Me.MaskCheckBox = New System.Windows.Forms.CheckBox()
        Me.CurrentPasswordBox = New System.Windows.Forms.TextBox()
        Me.NewPasswordBox = New System.Windows.Forms.TextBox()
        Me.RetypePasswordBox = New System.Windows.Forms.TextBox()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.StatusBarLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.Description1Label = New System.Windows.Forms.Label()
        Me.Description2Label = New System.Windows.Forms.Label()
        Me.RandomButton = New System.Windows.Forms.Button()
        Me.DigitsComboBox = New System.Windows.Forms.ComboBox()
        Me.DigitsLabel = New System.Windows.Forms.Label()
        Me.AutoDescriptionLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CurrentPasswordLabel
        '
        Me.CurrentPasswordLabel.ForeColor = System.Drawing.Color.Gray
        Me.CurrentPasswordLabel.Location = New System.Drawing.Point(4, 52)
        Me.CurrentPasswordLabel.Name = "Lbl現在パスワード"
        Me.CurrentPasswordLabel.Size = New System.Drawing.Size(88, 22)
        Me.CurrentPasswordLabel.TabIndex = 0
        Me.CurrentPasswordLabel.Text = "現在のパスワード"
        Me.CurrentPasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NewPasswordLabel
        '
        Me.NewPasswordLabel.ForeColor = System.Drawing.Color.Gray
        Me.NewPasswordLabel.Location = New System.Drawing.Point(4, 80)
        Me.NewPasswordLabel.Name = "Lbl新しいパスワード"
        Me.NewPasswordLabel.Size = New System.Drawing.Size(88, 22)
        Me.NewPasswordLabel.TabIndex = 1
        Me.NewPasswordLabel.Text = "新しいパスワード"
        Me.NewPasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RetypePasswordLabel
        '
        Me.RetypePasswordLabel.ForeColor = System.Drawing.Color.Gray
        Me.RetypePasswordLabel.Location = New System.Drawing.Point(4, 104)
        Me.RetypePasswordLabel.Name = "Lbl再入力"
        Me.RetypePasswordLabel.Size = New System.Drawing.Size(88, 22)
        Me.RetypePasswordLabel.TabIndex = 2
        Me.RetypePasswordLabel.Text = "再入力"
        Me.RetypePasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MaskCheckBox
        '
        Me.MaskCheckBox.AutoSize = True
        Me.MaskCheckBox.Location = New System.Drawing.Point(100, 32)
        Me.MaskCheckBox.Name = "Chkマスク表示しない"
        Me.MaskCheckBox.Size = New System.Drawing.Size(103, 16)
        Me.MaskCheckBox.TabIndex = 3
        Me.MaskCheckBox.TabStop = False
        Me.MaskCheckBox.Text = "マスク表示しない"
        Me.MaskCheckBox.UseVisualStyleBackColor = True
        '
        'CurrentPasswordBox
        '
        Me.CurrentPasswordBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CurrentPasswordBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CurrentPasswordBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.CurrentPasswordBox.Location = New System.Drawing.Point(100, 52)
        Me.CurrentPasswordBox.Name = "Txt現在パスワード"
        Me.CurrentPasswordBox.Size = New System.Drawing.Size(304, 22)
        Me.CurrentPasswordBox.TabIndex = 1
        '
        'NewPasswordBox
        '
        Me.NewPasswordBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewPasswordBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NewPasswordBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.NewPasswordBox.Location = New System.Drawing.Point(100, 76)
        Me.NewPasswordBox.Name = "Txt新パスワード"
        Me.NewPasswordBox.Size = New System.Drawing.Size(304, 22)
        Me.NewPasswordBox.TabIndex = 2
        '
        'RetypePasswordBox
        '
        Me.RetypePasswordBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RetypePasswordBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RetypePasswordBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.RetypePasswordBox.Location = New System.Drawing.Point(100, 100)
        Me.RetypePasswordBox.Name = "Txt再入力"
        Me.RetypePasswordBox.Size = New System.Drawing.Size(304, 22)
        Me.RetypePasswordBox.TabIndex = 3
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.CausesValidation = False
        Me.OkButton.Location = New System.Drawing.Point(4, 128)
        Me.OkButton.Name = "Btn登録"
        Me.OkButton.Size = New System.Drawing.Size(320, 24)
        Me.OkButton.TabIndex = 7
        Me.OkButton.TabStop = False
        Me.OkButton.Text = "設定"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.CausesValidation = False
        Me.CancelButton.Location = New System.Drawing.Point(328, 128)
        Me.CancelButton.Name = "Btnキャンセル"
        Me.CancelButton.Size = New System.Drawing.Size(72, 24)
        Me.CancelButton.TabIndex = 8
        Me.CancelButton.TabStop = False
        Me.CancelButton.Text = "キャンセル"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'StatusBarLabel
        '
        Me.StatusBarLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusBarLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.StatusBarLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusBarLabel.ForeColor = System.Drawing.Color.Blue
        Me.StatusBarLabel.Location = New System.Drawing.Point(4, 196)
        Me.StatusBarLabel.Name = "lblStatusBar"
        Me.StatusBarLabel.Size = New System.Drawing.Size(400, 28)
        Me.StatusBarLabel.TabIndex = 2065
        Me.StatusBarLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TitleLabel
        '
        Me.TitleLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TitleLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TitleLabel.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.White
        Me.TitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TitleLabel.Name = "lblTitle"
        Me.TitleLabel.Size = New System.Drawing.Size(408, 24)
        Me.TitleLabel.TabIndex = 2176
        Me.TitleLabel.Text = "パスワード設定"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Description1Label
        '
        Me.Description1Label.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Description1Label.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Description1Label.Location = New System.Drawing.Point(12, 156)
        Me.Description1Label.Name = "Lbl説明1"
        Me.Description1Label.Size = New System.Drawing.Size(392, 16)
        Me.Description1Label.TabIndex = 2177
        Me.Description1Label.Text = "現在のパスワード"
        Me.Description1Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Description2Label
        '
        Me.Description2Label.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Description2Label.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Description2Label.Location = New System.Drawing.Point(12, 176)
        Me.Description2Label.Name = "Lbl説明2"
        Me.Description2Label.Size = New System.Drawing.Size(392, 16)
        Me.Description2Label.TabIndex = 2178
        Me.Description2Label.Text = "現在のパスワード"
        Me.Description2Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RandomButton
        '
        Me.RandomButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RandomButton.CausesValidation = False
        Me.RandomButton.Location = New System.Drawing.Point(300, 28)
        Me.RandomButton.Name = "Btn厳密な乱数生成"
        Me.RandomButton.Size = New System.Drawing.Size(104, 24)
        Me.RandomButton.TabIndex = 2179
        Me.RandomButton.TabStop = False
        Me.RandomButton.Text = "良質な乱数生成"
        Me.RandomButton.UseVisualStyleBackColor = True
        '
        'DigitsComboBox
        '
        Me.DigitsComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DigitsComboBox.BackColor = System.Drawing.Color.White
        Me.DigitsComboBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DigitsComboBox.ForeColor = System.Drawing.Color.Black
        Me.DigitsComboBox.FormattingEnabled = True
        Me.DigitsComboBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.DigitsComboBox.ItemHeight = 15
        Me.DigitsComboBox.Items.AddRange(New Object() {"13", "17", "23", "41", "59", "79", "101", "131", "163", "211", "257"})
        Me.DigitsComboBox.Location = New System.Drawing.Point(252, 28)
        Me.DigitsComboBox.MaxDropDownItems = 13
        Me.DigitsComboBox.Name = "Cmb桁数"
        Me.DigitsComboBox.Size = New System.Drawing.Size(48, 23)
        Me.DigitsComboBox.TabIndex = 2508
        Me.DigitsComboBox.TabStop = False
        Me.DigitsComboBox.Text = "101"
        '
        'DigitsLabel
        '
        Me.DigitsLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DigitsLabel.ForeColor = System.Drawing.Color.Gray
        Me.DigitsLabel.Location = New System.Drawing.Point(208, 31)
        Me.DigitsLabel.Name = "lbl桁数"
        Me.DigitsLabel.Size = New System.Drawing.Size(40, 18)
        Me.DigitsLabel.TabIndex = 2509
        Me.DigitsLabel.Text = "桁数"
        Me.DigitsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AutoDescriptionLabel
        '
        Me.AutoDescriptionLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AutoDescriptionLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AutoDescriptionLabel.Location = New System.Drawing.Point(12, 56)
        Me.AutoDescriptionLabel.Name = "Lbl自動説明"
        Me.AutoDescriptionLabel.Size = New System.Drawing.Size(392, 16)
        Me.AutoDescriptionLabel.TabIndex = 2510
        Me.AutoDescriptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PasswordSettingsForm2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(406, 224)
        Me.Controls.Add(Me.DigitsLabel)
        Me.Controls.Add(Me.DigitsComboBox)
        Me.Controls.Add(Me.RandomButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.Description2Label)
        Me.Controls.Add(Me.Description1Label)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.StatusBarLabel)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.RetypePasswordBox)
        Me.Controls.Add(Me.NewPasswordBox)
        Me.Controls.Add(Me.CurrentPasswordBox)
        Me.Controls.Add(Me.MaskCheckBox)
        Me.Controls.Add(Me.RetypePasswordLabel)
        Me.Controls.Add(Me.NewPasswordLabel)
        Me.Controls.Add(Me.CurrentPasswordLabel)
        Me.Controls.Add(Me.AutoDescriptionLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Frm_ID_PassWord登録"
        Me.Text = "パスワード 登録"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CurrentPasswordLabel As System.Windows.Forms.Label
    Friend WithEvents NewPasswordLabel As System.Windows.Forms.Label
    Friend WithEvents RetypePasswordLabel As System.Windows.Forms.Label
    Friend WithEvents MaskCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CurrentPasswordBox As System.Windows.Forms.TextBox
    Friend WithEvents NewPasswordBox As System.Windows.Forms.TextBox
    Friend WithEvents RetypePasswordBox As System.Windows.Forms.TextBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents StatusBarLabel As System.Windows.Forms.Label
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents Description1Label As System.Windows.Forms.Label
    Friend WithEvents Description2Label As System.Windows.Forms.Label
    Friend WithEvents RandomButton As System.Windows.Forms.Button
    Friend WithEvents DigitsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DigitsLabel As System.Windows.Forms.Label
    Friend WithEvents AutoDescriptionLabel As System.Windows.Forms.Label
End Class
