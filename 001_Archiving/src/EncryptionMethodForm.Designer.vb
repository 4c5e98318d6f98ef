<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EncryptionMethodForm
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
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.PlainZipLabel = New System.Windows.Forms.Label()
        Me.PlainZipDescriptionLabel = New System.Windows.Forms.Label()
        Me.PasswordZipDescriptionLabel = New System.Windows.Forms.Label()
        Me.PasswordZipLabel = New System.Windows.Forms.Label()
        Me.Aes256DescriptionLabel = New System.Windows.Forms.Label()
        Me.Aes256Label = New System.Windows.Forms.Label()
        Me.DoubleEncryptionDescriptionLabel = New System.Windows.Forms.Label()
        Me.DoubleEncryptionLabel = New System.Windows.Forms.Label()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        Me.TitleLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TitleLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TitleLabel.Name = "Label1"
        Me.TitleLabel.Size = New System.Drawing.Size(420, 20)
        Me.TitleLabel.TabIndex = 0
        Me.TitleLabel.Text = "圧縮暗号方式"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PlainZipLabel
        '
        Me.PlainZipLabel.BackColor = System.Drawing.Color.Silver
        Me.PlainZipLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PlainZipLabel.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PlainZipLabel.Location = New System.Drawing.Point(4, 22)
        Me.PlainZipLabel.Name = "Label2"
        Me.PlainZipLabel.Size = New System.Drawing.Size(100, 40)
        Me.PlainZipLabel.TabIndex = 1
        Me.PlainZipLabel.Text = "Zip (PW無)"
        Me.PlainZipLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PlainZipDescriptionLabel
        '
        Me.PlainZipDescriptionLabel.BackColor = System.Drawing.Color.White
        Me.PlainZipDescriptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PlainZipDescriptionLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PlainZipDescriptionLabel.Location = New System.Drawing.Point(108, 20)
        Me.PlainZipDescriptionLabel.Name = "Label3"
        Me.PlainZipDescriptionLabel.Size = New System.Drawing.Size(304, 40)
        Me.PlainZipDescriptionLabel.TabIndex = 2
        Me.PlainZipDescriptionLabel.Text = "通常のZip圧縮ファイルを作成します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（暗号化はしません。圧縮のみです）"
        Me.PlainZipDescriptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PasswordZipDescriptionLabel
        '
        Me.PasswordZipDescriptionLabel.BackColor = System.Drawing.Color.White
        Me.PasswordZipDescriptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PasswordZipDescriptionLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PasswordZipDescriptionLabel.Location = New System.Drawing.Point(108, 64)
        Me.PasswordZipDescriptionLabel.Name = "Label4"
        Me.PasswordZipDescriptionLabel.Size = New System.Drawing.Size(304, 80)
        Me.PasswordZipDescriptionLabel.TabIndex = 4
        Me.PasswordZipDescriptionLabel.Text = "パスワード付のZip圧縮ファイルを作成します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "汎用的な暗号方法です。(Win" & _
    "dows7,8,10で解読可能)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "相手の事情が判らない場合は、この方式を選択。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "注意）簡単に解読されま" & _
    "す。暗号としては、弱い。"
        Me.PasswordZipDescriptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PasswordZipLabel
        '
        Me.PasswordZipLabel.BackColor = System.Drawing.Color.Silver
        Me.PasswordZipLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PasswordZipLabel.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PasswordZipLabel.Location = New System.Drawing.Point(4, 64)
        Me.PasswordZipLabel.Name = "Label5"
        Me.PasswordZipLabel.Size = New System.Drawing.Size(100, 80)
        Me.PasswordZipLabel.TabIndex = 3
        Me.PasswordZipLabel.Text = "Zip (PW付)"
        Me.PasswordZipLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Aes256DescriptionLabel
        '
        Me.Aes256DescriptionLabel.BackColor = System.Drawing.Color.White
        Me.Aes256DescriptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Aes256DescriptionLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Aes256DescriptionLabel.Location = New System.Drawing.Point(108, 148)
        Me.Aes256DescriptionLabel.Name = "Label6"
        Me.Aes256DescriptionLabel.Size = New System.Drawing.Size(304, 80)
        Me.Aes256DescriptionLabel.TabIndex = 6
        Me.Aes256DescriptionLabel.Text = "AES256bitで暗号化したZipファイルを作成します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "強力" & _
    "な暗号です。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "相手が、対応している解読ソフトを持っている場合に選択"
        Me.Aes256DescriptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Aes256Label
        '
        Me.Aes256Label.BackColor = System.Drawing.Color.Silver
        Me.Aes256Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Aes256Label.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Aes256Label.Location = New System.Drawing.Point(4, 148)
        Me.Aes256Label.Name = "Label7"
        Me.Aes256Label.Size = New System.Drawing.Size(100, 80)
        Me.Aes256Label.TabIndex = 5
        Me.Aes256Label.Text = "Zip (AES256)"
        Me.Aes256Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DoubleEncryptionDescriptionLabel
        '
        Me.DoubleEncryptionDescriptionLabel.BackColor = System.Drawing.Color.White
        Me.DoubleEncryptionDescriptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DoubleEncryptionDescriptionLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DoubleEncryptionDescriptionLabel.Location = New System.Drawing.Point(108, 232)
        Me.DoubleEncryptionDescriptionLabel.Name = "Label8"
        Me.DoubleEncryptionDescriptionLabel.Size = New System.Drawing.Size(304, 80)
        Me.DoubleEncryptionDescriptionLabel.TabIndex = 8
        Me.DoubleEncryptionDescriptionLabel.Text = "２重暗号にします。( AES256 + 無限鍵 )" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "相手が、このソフトを持っている場" & _
    "合に選択します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "解読不可能な暗号です。"
        Me.DoubleEncryptionDescriptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DoubleEncryptionLabel
        '
        Me.DoubleEncryptionLabel.BackColor = System.Drawing.Color.Silver
        Me.DoubleEncryptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DoubleEncryptionLabel.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DoubleEncryptionLabel.Location = New System.Drawing.Point(4, 232)
        Me.DoubleEncryptionLabel.Name = "Label9"
        Me.DoubleEncryptionLabel.Size = New System.Drawing.Size(100, 80)
        Me.DoubleEncryptionLabel.TabIndex = 7
        Me.DoubleEncryptionLabel.Text = "２重暗号"
        Me.DoubleEncryptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(324, 312)
        Me.CloseButton.Name = "BtnClose"
        Me.CloseButton.Size = New System.Drawing.Size(88, 24)
        Me.CloseButton.TabIndex = 9
        Me.CloseButton.Text = "閉じる"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'EncryptionMethodForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 337)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.DoubleEncryptionDescriptionLabel)
        Me.Controls.Add(Me.DoubleEncryptionLabel)
        Me.Controls.Add(Me.Aes256DescriptionLabel)
        Me.Controls.Add(Me.Aes256Label)
        Me.Controls.Add(Me.PasswordZipDescriptionLabel)
        Me.Controls.Add(Me.PasswordZipLabel)
        Me.Controls.Add(Me.PlainZipDescriptionLabel)
        Me.Controls.Add(Me.PlainZipLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Name = "Frm_暗号方式説明"
        Me.Text = "圧縮、暗号方式"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents PlainZipLabel As System.Windows.Forms.Label
    Friend WithEvents PlainZipDescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordZipDescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordZipLabel As System.Windows.Forms.Label
    Friend WithEvents Aes256DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents Aes256Label As System.Windows.Forms.Label
    Friend WithEvents DoubleEncryptionDescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents DoubleEncryptionLabel As System.Windows.Forms.Label
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
