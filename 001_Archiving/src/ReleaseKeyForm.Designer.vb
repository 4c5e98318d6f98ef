<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReleaseKeyForm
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
        Me.ReleaseKeyBox1 = New System.Windows.Forms.TextBox
        Me.KeyLabel = New System.Windows.Forms.Label
        Me.NameBox = New System.Windows.Forms.TextBox
        Me.NameLabel = New System.Windows.Forms.Label
        Me.ReleaseKeyBox2 = New System.Windows.Forms.TextBox
        Me.ReleaseKeyBox3 = New System.Windows.Forms.TextBox
        Me.BannerLabel = New System.Windows.Forms.Label
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.RegisterButton = New System.Windows.Forms.Button
        Me.MessageLabel = New System.Windows.Forms.Label
        Me.InfoLabel = New System.Windows.Forms.Label
        Me.CancelButton = New System.Windows.Forms.Button
        Me.RegisteredByLabel = New System.Windows.Forms.Label
        Me.InstallDateLabel = New System.Windows.Forms.Label
        Me.BuildLabel = New System.Windows.Forms.Label
        Me.MachineLabel = New System.Windows.Forms.Label
        Me.ReleaseKeyBox4 = New System.Windows.Forms.TextBox
        Me.Separator1Label = New System.Windows.Forms.Label
        Me.Separator2Label = New System.Windows.Forms.Label
        Me.Separator3Label = New System.Windows.Forms.Label
        Me.OkMessageLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ReleaseKeyBox1
        '
        Me.ReleaseKeyBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReleaseKeyBox1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.ReleaseKeyBox1.Location = New System.Drawing.Point(72, 99)
        Me.ReleaseKeyBox1.Name = "txt解除キー01"
        Me.ReleaseKeyBox1.Size = New System.Drawing.Size(48, 22)
        Me.ReleaseKeyBox1.TabIndex = 1
        Me.ReleaseKeyBox1.Text = "1234"
        '
        'KeyLabel
        '
        Me.KeyLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.KeyLabel.Location = New System.Drawing.Point(4, 104)
        Me.KeyLabel.Name = "lbl_Key"
        Me.KeyLabel.Size = New System.Drawing.Size(65, 12)
        Me.KeyLabel.TabIndex = 8
        Me.KeyLabel.Text = "Password"
        Me.KeyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NameBox
        '
        Me.NameBox.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NameBox.Location = New System.Drawing.Point(72, 71)
        Me.NameBox.Name = "txt氏名"
        Me.NameBox.Size = New System.Drawing.Size(228, 22)
        Me.NameBox.TabIndex = 0
        '
        'NameLabel
        '
        Me.NameLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.NameLabel.Location = New System.Drawing.Point(4, 76)
        Me.NameLabel.Name = "lbl_ID"
        Me.NameLabel.Size = New System.Drawing.Size(65, 12)
        Me.NameLabel.TabIndex = 6
        Me.NameLabel.Text = "名称"
        Me.NameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ReleaseKeyBox2
        '
        Me.ReleaseKeyBox2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReleaseKeyBox2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.ReleaseKeyBox2.Location = New System.Drawing.Point(132, 99)
        Me.ReleaseKeyBox2.Name = "txt解除キー02"
        Me.ReleaseKeyBox2.Size = New System.Drawing.Size(48, 22)
        Me.ReleaseKeyBox2.TabIndex = 2
        Me.ReleaseKeyBox2.Text = "1234"
        '
        'ReleaseKeyBox3
        '
        Me.ReleaseKeyBox3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReleaseKeyBox3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.ReleaseKeyBox3.Location = New System.Drawing.Point(192, 99)
        Me.ReleaseKeyBox3.Name = "txt解除キー03"
        Me.ReleaseKeyBox3.Size = New System.Drawing.Size(48, 22)
        Me.ReleaseKeyBox3.TabIndex = 3
        Me.ReleaseKeyBox3.Text = "1234"
        '
        'BannerLabel
        '
        Me.BannerLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BannerLabel.Location = New System.Drawing.Point(0, 0)
        Me.BannerLabel.Name = "Label2"
        Me.BannerLabel.Size = New System.Drawing.Size(336, 24)
        Me.BannerLabel.TabIndex = 9
        '
        'TitleLabel
        '
        Me.TitleLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TitleLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TitleLabel.Location = New System.Drawing.Point(0, 12)
        Me.TitleLabel.Name = "Lbltitle"
        Me.TitleLabel.Size = New System.Drawing.Size(308, 28)
        Me.TitleLabel.TabIndex = 10
        Me.TitleLabel.Text = "解除キー登録画面"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'RegisterButton
        '
        Me.RegisterButton.Location = New System.Drawing.Point(16, 156)
        Me.RegisterButton.Name = "btn登録"
        Me.RegisterButton.Size = New System.Drawing.Size(176, 24)
        Me.RegisterButton.TabIndex = 11
        Me.RegisterButton.TabStop = False
        Me.RegisterButton.Text = "登録"
        Me.RegisterButton.UseVisualStyleBackColor = True
        '
        'MessageLabel
        '
        Me.MessageLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MessageLabel.ForeColor = System.Drawing.Color.Blue
        Me.MessageLabel.Location = New System.Drawing.Point(8, 44)
        Me.MessageLabel.Name = "Lblmsg01"
        Me.MessageLabel.Size = New System.Drawing.Size(292, 24)
        Me.MessageLabel.TabIndex = 12
        Me.MessageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'InfoLabel
        '
        Me.InfoLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.InfoLabel.Location = New System.Drawing.Point(16, 136)
        Me.InfoLabel.Name = "Lblmsg02"
        Me.InfoLabel.Size = New System.Drawing.Size(272, 12)
        Me.InfoLabel.TabIndex = 13
        Me.InfoLabel.Text = "解除キー登録画面です。"
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(192, 156)
        Me.CancelButton.Name = "btnキャンセル"
        Me.CancelButton.Size = New System.Drawing.Size(96, 24)
        Me.CancelButton.TabIndex = 14
        Me.CancelButton.TabStop = False
        Me.CancelButton.Text = "キャンセル"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'RegisteredByLabel
        '
        Me.RegisteredByLabel.ForeColor = System.Drawing.Color.Gray
        Me.RegisteredByLabel.Location = New System.Drawing.Point(20, 184)
        Me.RegisteredByLabel.Name = "lbl登録者名"
        Me.RegisteredByLabel.Size = New System.Drawing.Size(172, 12)
        Me.RegisteredByLabel.TabIndex = 15
        '
        'InstallDateLabel
        '
        Me.InstallDateLabel.ForeColor = System.Drawing.Color.Gray
        Me.InstallDateLabel.Location = New System.Drawing.Point(20, 200)
        Me.InstallDateLabel.Name = "lblインストール日"
        Me.InstallDateLabel.Size = New System.Drawing.Size(172, 12)
        Me.InstallDateLabel.TabIndex = 16
        '
        'BuildLabel
        '
        Me.BuildLabel.ForeColor = System.Drawing.Color.Gray
        Me.BuildLabel.Location = New System.Drawing.Point(196, 184)
        Me.BuildLabel.Name = "lblBuild"
        Me.BuildLabel.Size = New System.Drawing.Size(84, 12)
        Me.BuildLabel.TabIndex = 17
        Me.BuildLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MachineLabel
        '
        Me.MachineLabel.ForeColor = System.Drawing.Color.Gray
        Me.MachineLabel.Location = New System.Drawing.Point(196, 200)
        Me.MachineLabel.Name = "lblMachine"
        Me.MachineLabel.Size = New System.Drawing.Size(84, 12)
        Me.MachineLabel.TabIndex = 18
        Me.MachineLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ReleaseKeyBox4
        '
        Me.ReleaseKeyBox4.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReleaseKeyBox4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.ReleaseKeyBox4.Location = New System.Drawing.Point(252, 99)
        Me.ReleaseKeyBox4.Name = "txt解除キー04"
        Me.ReleaseKeyBox4.Size = New System.Drawing.Size(48, 22)
        Me.ReleaseKeyBox4.TabIndex = 19
        Me.ReleaseKeyBox4.Text = "12345"
        '
        'Separator1Label
        '
        Me.Separator1Label.AutoSize = True
        Me.Separator1Label.Location = New System.Drawing.Point(240, 104)
        Me.Separator1Label.Name = "Label5"
        Me.Separator1Label.Size = New System.Drawing.Size(11, 12)
        Me.Separator1Label.TabIndex = 21
        Me.Separator1Label.Text = "-"
        '
        'Separator2Label
        '
        Me.Separator2Label.AutoSize = True
        Me.Separator2Label.Location = New System.Drawing.Point(180, 104)
        Me.Separator2Label.Name = "Label6"
        Me.Separator2Label.Size = New System.Drawing.Size(11, 12)
        Me.Separator2Label.TabIndex = 22
        Me.Separator2Label.Text = "-"
        '
        'Separator3Label
        '
        Me.Separator3Label.AutoSize = True
        Me.Separator3Label.Location = New System.Drawing.Point(120, 104)
        Me.Separator3Label.Name = "Label7"
        Me.Separator3Label.Size = New System.Drawing.Size(11, 12)
        Me.Separator3Label.TabIndex = 23
        Me.Separator3Label.Text = "-"
        '
        'OkMessageLabel
        '
        Me.OkMessageLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OkMessageLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OkMessageLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.OkMessageLabel.Location = New System.Drawing.Point(180, 0)
        Me.OkMessageLabel.Name = "LblOKMessage"
        Me.OkMessageLabel.Size = New System.Drawing.Size(125, 12)
        Me.OkMessageLabel.TabIndex = 24
        Me.OkMessageLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ReleaseKeyForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(302, 220)
        Me.Controls.Add(Me.Separator3Label)
        Me.Controls.Add(Me.Separator2Label)
        Me.Controls.Add(Me.Separator1Label)
        Me.Controls.Add(Me.ReleaseKeyBox4)
        Me.Controls.Add(Me.MachineLabel)
        Me.Controls.Add(Me.BuildLabel)
        Me.Controls.Add(Me.InstallDateLabel)
        Me.Controls.Add(Me.RegisteredByLabel)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.RegisterButton)
        Me.Controls.Add(Me.ReleaseKeyBox3)
        Me.Controls.Add(Me.ReleaseKeyBox2)
        Me.Controls.Add(Me.ReleaseKeyBox1)
        Me.Controls.Add(Me.KeyLabel)
        Me.Controls.Add(Me.NameBox)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.OkMessageLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.BannerLabel)
        Me.Name = "FrmReleasekey3"
        Me.Text = "解除キー登録画面"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ReleaseKeyBox1 As System.Windows.Forms.TextBox
    Friend WithEvents KeyLabel As System.Windows.Forms.Label
    Friend WithEvents NameBox As System.Windows.Forms.TextBox
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents ReleaseKeyBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ReleaseKeyBox3 As System.Windows.Forms.TextBox
    Friend WithEvents BannerLabel As System.Windows.Forms.Label
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents RegisterButton As System.Windows.Forms.Button
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents RegisteredByLabel As System.Windows.Forms.Label
    Friend WithEvents InstallDateLabel As System.Windows.Forms.Label
    Friend WithEvents BuildLabel As System.Windows.Forms.Label
    Friend WithEvents MachineLabel As System.Windows.Forms.Label
    Friend WithEvents ReleaseKeyBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Separator1Label As System.Windows.Forms.Label
    Friend WithEvents Separator2Label As System.Windows.Forms.Label
    Friend WithEvents Separator3Label As System.Windows.Forms.Label
    Friend WithEvents OkMessageLabel As System.Windows.Forms.Label
End Class
