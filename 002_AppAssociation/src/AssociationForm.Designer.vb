<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssociationForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AssociationForm))
        Me.FileLabel = New System.Windows.Forms.Label()
        Me.RunButton = New System.Windows.Forms.Button()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.FxAssocCheckBox = New System.Windows.Forms.CheckBox()
        Me.ZipAssocCheckBox = New System.Windows.Forms.CheckBox()
        Me.FxUnassocCheckBox = New System.Windows.Forms.CheckBox()
        Me.ZipUnassocCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'FileLabel
        '
        Me.FileLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.FileLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.FileLabel.Location = New System.Drawing.Point(-4, 0)
        Me.FileLabel.Name = "Label1"
        Me.FileLabel.Size = New System.Drawing.Size(200, 23)
        Me.FileLabel.TabIndex = 0
        Me.FileLabel.Text = "ファイルの関連付を行う"
        Me.FileLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RunButton
        '
        Me.RunButton.Location = New System.Drawing.Point(0, 116)
        Me.RunButton.Name = "Btn関連付を行う"
        Me.RunButton.Size = New System.Drawing.Size(136, 20)
        Me.RunButton.TabIndex = 1
        Me.RunButton.Text = "実行"
        Me.RunButton.UseVisualStyleBackColor = True
        '
        'ExitButton
        '
        Me.ExitButton.Location = New System.Drawing.Point(140, 116)
        Me.ExitButton.Name = "Btn終了"
        Me.ExitButton.Size = New System.Drawing.Size(52, 20)
        Me.ExitButton.TabIndex = 2
        Me.ExitButton.Text = "終了"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'FxAssocCheckBox
        '
        Me.FxAssocCheckBox.AutoSize = True
        Me.FxAssocCheckBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FxAssocCheckBox.Location = New System.Drawing.Point(32, 32)
        Me.FxAssocCheckBox.Name = "Chk関連付_Fx"
        Me.FxAssocCheckBox.Size = New System.Drawing.Size(144, 16)
        Me.FxAssocCheckBox.TabIndex = 3
        Me.FxAssocCheckBox.Text = "無限鍵の関連付を行う"
        Me.FxAssocCheckBox.UseVisualStyleBackColor = True
        '
        'ZipAssocCheckBox
        '
        Me.ZipAssocCheckBox.AutoSize = True
        Me.ZipAssocCheckBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ZipAssocCheckBox.Location = New System.Drawing.Point(32, 48)
        Me.ZipAssocCheckBox.Name = "Chk関連付_Zip"
        Me.ZipAssocCheckBox.Size = New System.Drawing.Size(144, 16)
        Me.ZipAssocCheckBox.TabIndex = 4
        Me.ZipAssocCheckBox.Text = "Zip   の関連付を行う"
        Me.ZipAssocCheckBox.UseVisualStyleBackColor = True
        '
        'FxUnassocCheckBox
        '
        Me.FxUnassocCheckBox.AutoSize = True
        Me.FxUnassocCheckBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FxUnassocCheckBox.Location = New System.Drawing.Point(32, 76)
        Me.FxUnassocCheckBox.Name = "Chk解除_Fx"
        Me.FxUnassocCheckBox.Size = New System.Drawing.Size(132, 16)
        Me.FxUnassocCheckBox.TabIndex = 5
        Me.FxUnassocCheckBox.Text = "無限鍵の関連付削除"
        Me.FxUnassocCheckBox.UseVisualStyleBackColor = True
        '
        'ZipUnassocCheckBox
        '
        Me.ZipUnassocCheckBox.AutoSize = True
        Me.ZipUnassocCheckBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ZipUnassocCheckBox.Location = New System.Drawing.Point(32, 92)
        Me.ZipUnassocCheckBox.Name = "Chk解除_Zip"
        Me.ZipUnassocCheckBox.Size = New System.Drawing.Size(132, 16)
        Me.ZipUnassocCheckBox.TabIndex = 6
        Me.ZipUnassocCheckBox.Text = "Zip   の関連付削除"
        Me.ZipUnassocCheckBox.UseVisualStyleBackColor = True
        '
        'AssociationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(194, 138)
        Me.Controls.Add(Me.ZipUnassocCheckBox)
        Me.Controls.Add(Me.FxUnassocCheckBox)
        Me.Controls.Add(Me.ZipAssocCheckBox)
        Me.Controls.Add(Me.FxAssocCheckBox)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.RunButton)
        Me.Controls.Add(Me.FileLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Frm_Fcode_Associate"
        Me.Text = "関連付"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FileLabel As System.Windows.Forms.Label
    Friend WithEvents RunButton As System.Windows.Forms.Button
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents FxAssocCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ZipAssocCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FxUnassocCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ZipUnassocCheckBox As System.Windows.Forms.CheckBox

End Class
