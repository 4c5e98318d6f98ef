<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestForm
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
        Me.MainTabs = New System.Windows.Forms.TabControl()
        Me.PageOne = New System.Windows.Forms.TabPage()
        Me.InternetAuthButton = New System.Windows.Forms.Button()
        Me.MaxFileDateButton = New System.Windows.Forms.Button()
        Me.DoubleButton1_2 = New System.Windows.Forms.Button()
        Me.DoubleButton0 = New System.Windows.Forms.Button()
        Me.DoubleButton7 = New System.Windows.Forms.Button()
        Me.DoubleButton6 = New System.Windows.Forms.Button()
        Me.DoubleButton5 = New System.Windows.Forms.Button()
        Me.DoubleButton4 = New System.Windows.Forms.Button()
        Me.DoubleButton3 = New System.Windows.Forms.Button()
        Me.DoubleButton2 = New System.Windows.Forms.Button()
        Me.DoubleButton1 = New System.Windows.Forms.Button()
        Me.PasswordDoubleButton = New System.Windows.Forms.Button()
        Me.PageTwo = New System.Windows.Forms.TabPage()
        Me.ParametersGroup = New System.Windows.Forms.GroupBox()
        Me.YmdCaption = New System.Windows.Forms.Label()
        Me.MemoCaption = New System.Windows.Forms.Label()
        Me.Para03Caption = New System.Windows.Forms.Label()
        Me.Para02Caption = New System.Windows.Forms.Label()
        Me.Para01Caption = New System.Windows.Forms.Label()
        Me.ParametersYmLabel = New System.Windows.Forms.Label()
        Me.ParametersFsLabel = New System.Windows.Forms.Label()
        Me.Parameters03Label = New System.Windows.Forms.Label()
        Me.Parameters02Label = New System.Windows.Forms.Label()
        Me.Parameters01Label = New System.Windows.Forms.Label()
        Me.MainTabs.SuspendLayout()
        Me.PageOne.SuspendLayout()
        Me.PageTwo.SuspendLayout()
        Me.ParametersGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.MainTabs.Controls.Add(Me.PageOne)
        Me.MainTabs.Controls.Add(Me.PageTwo)
        Me.MainTabs.Location = New System.Drawing.Point(4, 4)
        Me.MainTabs.Name = "TabControl1"
        Me.MainTabs.SelectedIndex = 0
        Me.MainTabs.Size = New System.Drawing.Size(456, 472)
        Me.MainTabs.TabIndex = 0
        '
        'TabPage1
        '
        Me.PageOne.Controls.Add(Me.InternetAuthButton)
        Me.PageOne.Controls.Add(Me.MaxFileDateButton)
        Me.PageOne.Controls.Add(Me.DoubleButton1_2)
        Me.PageOne.Controls.Add(Me.DoubleButton0)
        Me.PageOne.Controls.Add(Me.DoubleButton7)
        Me.PageOne.Controls.Add(Me.DoubleButton6)
        Me.PageOne.Controls.Add(Me.DoubleButton5)
        Me.PageOne.Controls.Add(Me.DoubleButton4)
        Me.PageOne.Controls.Add(Me.DoubleButton3)
        Me.PageOne.Controls.Add(Me.DoubleButton2)
        Me.PageOne.Controls.Add(Me.DoubleButton1)
        Me.PageOne.Controls.Add(Me.PasswordDoubleButton)
        Me.PageOne.Location = New System.Drawing.Point(4, 22)
        Me.PageOne.Name = "TabPage1"
        Me.PageOne.Padding = New System.Windows.Forms.Padding(3)
        Me.PageOne.Size = New System.Drawing.Size(448, 446)
        Me.PageOne.TabIndex = 0
        Me.PageOne.Text = "TabPage1"
        Me.PageOne.UseVisualStyleBackColor = True
        '
        'Btnインターネット認証
        '
        Me.InternetAuthButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InternetAuthButton.CausesValidation = False
        Me.InternetAuthButton.Location = New System.Drawing.Point(16, 120)
        Me.InternetAuthButton.Name = "Btnインターネット認証"
        Me.InternetAuthButton.Size = New System.Drawing.Size(216, 24)
        Me.InternetAuthButton.TabIndex = 19
        Me.InternetAuthButton.TabStop = False
        Me.InternetAuthButton.Text = "インターネット認証 設定"
        Me.InternetAuthButton.UseVisualStyleBackColor = True
        '
        'Btn最大ファイル更新日調査
        '
        Me.MaxFileDateButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxFileDateButton.CausesValidation = False
        Me.MaxFileDateButton.Location = New System.Drawing.Point(12, 80)
        Me.MaxFileDateButton.Name = "Btn最大ファイル更新日調査"
        Me.MaxFileDateButton.Size = New System.Drawing.Size(216, 24)
        Me.MaxFileDateButton.TabIndex = 18
        Me.MaxFileDateButton.TabStop = False
        Me.MaxFileDateButton.Text = "最大ファイル更新日調査"
        Me.MaxFileDateButton.UseVisualStyleBackColor = True
        '
        'Button1_2
        '
        Me.DoubleButton1_2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DoubleButton1_2.CausesValidation = False
        Me.DoubleButton1_2.ForeColor = System.Drawing.Color.DimGray
        Me.DoubleButton1_2.Location = New System.Drawing.Point(360, 88)
        Me.DoubleButton1_2.Name = "Button1_2"
        Me.DoubleButton1_2.Size = New System.Drawing.Size(64, 36)
        Me.DoubleButton1_2.TabIndex = 17
        Me.DoubleButton1_2.TabStop = False
        Me.DoubleButton1_2.Text = "２重1_2"
        Me.DoubleButton1_2.UseVisualStyleBackColor = True
        '
        'Button0
        '
        Me.DoubleButton0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DoubleButton0.CausesValidation = False
        Me.DoubleButton0.ForeColor = System.Drawing.Color.DimGray
        Me.DoubleButton0.Location = New System.Drawing.Point(360, 16)
        Me.DoubleButton0.Name = "Button0"
        Me.DoubleButton0.Size = New System.Drawing.Size(64, 36)
        Me.DoubleButton0.TabIndex = 16
        Me.DoubleButton0.TabStop = False
        Me.DoubleButton0.Text = "２重0"
        Me.DoubleButton0.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.DoubleButton7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DoubleButton7.CausesValidation = False
        Me.DoubleButton7.ForeColor = System.Drawing.Color.DimGray
        Me.DoubleButton7.Location = New System.Drawing.Point(360, 380)
        Me.DoubleButton7.Name = "Button7"
        Me.DoubleButton7.Size = New System.Drawing.Size(64, 36)
        Me.DoubleButton7.TabIndex = 15
        Me.DoubleButton7.TabStop = False
        Me.DoubleButton7.Text = "２重7"
        Me.DoubleButton7.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.DoubleButton6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DoubleButton6.CausesValidation = False
        Me.DoubleButton6.ForeColor = System.Drawing.Color.DimGray
        Me.DoubleButton6.Location = New System.Drawing.Point(360, 328)
        Me.DoubleButton6.Name = "Button6"
        Me.DoubleButton6.Size = New System.Drawing.Size(64, 36)
        Me.DoubleButton6.TabIndex = 14
        Me.DoubleButton6.TabStop = False
        Me.DoubleButton6.Text = "２重6"
        Me.DoubleButton6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.DoubleButton5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DoubleButton5.CausesValidation = False
        Me.DoubleButton5.ForeColor = System.Drawing.Color.DimGray
        Me.DoubleButton5.Location = New System.Drawing.Point(360, 276)
        Me.DoubleButton5.Name = "Button5"
        Me.DoubleButton5.Size = New System.Drawing.Size(64, 36)
        Me.DoubleButton5.TabIndex = 13
        Me.DoubleButton5.TabStop = False
        Me.DoubleButton5.Text = "２重5"
        Me.DoubleButton5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.DoubleButton4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DoubleButton4.CausesValidation = False
        Me.DoubleButton4.ForeColor = System.Drawing.Color.DimGray
        Me.DoubleButton4.Location = New System.Drawing.Point(360, 224)
        Me.DoubleButton4.Name = "Button4"
        Me.DoubleButton4.Size = New System.Drawing.Size(64, 36)
        Me.DoubleButton4.TabIndex = 12
        Me.DoubleButton4.TabStop = False
        Me.DoubleButton4.Text = "２重4"
        Me.DoubleButton4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.DoubleButton3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DoubleButton3.CausesValidation = False
        Me.DoubleButton3.ForeColor = System.Drawing.Color.DimGray
        Me.DoubleButton3.Location = New System.Drawing.Point(360, 172)
        Me.DoubleButton3.Name = "Button3"
        Me.DoubleButton3.Size = New System.Drawing.Size(64, 36)
        Me.DoubleButton3.TabIndex = 11
        Me.DoubleButton3.TabStop = False
        Me.DoubleButton3.Text = "２重3"
        Me.DoubleButton3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.DoubleButton2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DoubleButton2.CausesValidation = False
        Me.DoubleButton2.ForeColor = System.Drawing.Color.DimGray
        Me.DoubleButton2.Location = New System.Drawing.Point(360, 128)
        Me.DoubleButton2.Name = "Button2"
        Me.DoubleButton2.Size = New System.Drawing.Size(64, 36)
        Me.DoubleButton2.TabIndex = 10
        Me.DoubleButton2.TabStop = False
        Me.DoubleButton2.Text = "２重2"
        Me.DoubleButton2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.DoubleButton1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DoubleButton1.CausesValidation = False
        Me.DoubleButton1.ForeColor = System.Drawing.Color.DimGray
        Me.DoubleButton1.Location = New System.Drawing.Point(360, 52)
        Me.DoubleButton1.Name = "Button1"
        Me.DoubleButton1.Size = New System.Drawing.Size(64, 36)
        Me.DoubleButton1.TabIndex = 9
        Me.DoubleButton1.TabStop = False
        Me.DoubleButton1.Text = "２重1"
        Me.DoubleButton1.UseVisualStyleBackColor = True
        '
        'Btnパスワード入力２重
        '
        Me.PasswordDoubleButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PasswordDoubleButton.CausesValidation = False
        Me.PasswordDoubleButton.Location = New System.Drawing.Point(12, 16)
        Me.PasswordDoubleButton.Name = "Btnパスワード入力２重"
        Me.PasswordDoubleButton.Size = New System.Drawing.Size(216, 24)
        Me.PasswordDoubleButton.TabIndex = 8
        Me.PasswordDoubleButton.TabStop = False
        Me.PasswordDoubleButton.Text = "パスワード入力２重"
        Me.PasswordDoubleButton.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.PageTwo.Controls.Add(Me.ParametersGroup)
        Me.PageTwo.Location = New System.Drawing.Point(4, 22)
        Me.PageTwo.Name = "TabPage2"
        Me.PageTwo.Padding = New System.Windows.Forms.Padding(3)
        Me.PageTwo.Size = New System.Drawing.Size(448, 446)
        Me.PageTwo.TabIndex = 1
        Me.PageTwo.Text = "TabPage2"
        Me.PageTwo.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.ParametersGroup.Controls.Add(Me.YmdCaption)
        Me.ParametersGroup.Controls.Add(Me.MemoCaption)
        Me.ParametersGroup.Controls.Add(Me.Para03Caption)
        Me.ParametersGroup.Controls.Add(Me.Para02Caption)
        Me.ParametersGroup.Controls.Add(Me.Para01Caption)
        Me.ParametersGroup.Controls.Add(Me.ParametersYmLabel)
        Me.ParametersGroup.Controls.Add(Me.ParametersFsLabel)
        Me.ParametersGroup.Controls.Add(Me.Parameters03Label)
        Me.ParametersGroup.Controls.Add(Me.Parameters02Label)
        Me.ParametersGroup.Controls.Add(Me.Parameters01Label)
        Me.ParametersGroup.ForeColor = System.Drawing.Color.Blue
        Me.ParametersGroup.Location = New System.Drawing.Point(8, 12)
        Me.ParametersGroup.Name = "GroupBox1"
        Me.ParametersGroup.Size = New System.Drawing.Size(424, 104)
        Me.ParametersGroup.TabIndex = 0
        Me.ParametersGroup.TabStop = False
        Me.ParametersGroup.Text = " kaihen "
        '
        'Label10
        '
        Me.YmdCaption.AutoSize = True
        Me.YmdCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.YmdCaption.Location = New System.Drawing.Point(19, 82)
        Me.YmdCaption.Name = "Label10"
        Me.YmdCaption.Size = New System.Drawing.Size(29, 12)
        Me.YmdCaption.TabIndex = 9
        Me.YmdCaption.Text = "YMD"
        Me.YmdCaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.MemoCaption.AutoSize = True
        Me.MemoCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MemoCaption.Location = New System.Drawing.Point(13, 66)
        Me.MemoCaption.Name = "Label9"
        Me.MemoCaption.Size = New System.Drawing.Size(35, 12)
        Me.MemoCaption.TabIndex = 8
        Me.MemoCaption.Text = "memo"
        Me.MemoCaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Para03Caption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Para03Caption.Location = New System.Drawing.Point(8, 48)
        Me.Para03Caption.Name = "Label8"
        Me.Para03Caption.Size = New System.Drawing.Size(40, 12)
        Me.Para03Caption.TabIndex = 7
        Me.Para03Caption.Text = "Para03"
        Me.Para03Caption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Para02Caption.AutoSize = True
        Me.Para02Caption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Para02Caption.Location = New System.Drawing.Point(8, 32)
        Me.Para02Caption.Name = "Label7"
        Me.Para02Caption.Size = New System.Drawing.Size(40, 12)
        Me.Para02Caption.TabIndex = 6
        Me.Para02Caption.Text = "Para02"
        Me.Para02Caption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Para01Caption.AutoSize = True
        Me.Para01Caption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Para01Caption.Location = New System.Drawing.Point(8, 16)
        Me.Para01Caption.Name = "Label6"
        Me.Para01Caption.Size = New System.Drawing.Size(40, 12)
        Me.Para01Caption.TabIndex = 5
        Me.Para01Caption.Text = "Para01"
        Me.Para01Caption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblParametersYM
        '
        Me.ParametersYmLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ParametersYmLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ParametersYmLabel.ForeColor = System.Drawing.Color.Black
        Me.ParametersYmLabel.Location = New System.Drawing.Point(52, 80)
        Me.ParametersYmLabel.Name = "LblParametersYM"
        Me.ParametersYmLabel.Size = New System.Drawing.Size(364, 16)
        Me.ParametersYmLabel.TabIndex = 4
        Me.ParametersYmLabel.Text = "Label5"
        '
        'LblParametersFs
        '
        Me.ParametersFsLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ParametersFsLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ParametersFsLabel.ForeColor = System.Drawing.Color.Black
        Me.ParametersFsLabel.Location = New System.Drawing.Point(52, 64)
        Me.ParametersFsLabel.Name = "LblParametersFs"
        Me.ParametersFsLabel.Size = New System.Drawing.Size(364, 16)
        Me.ParametersFsLabel.TabIndex = 3
        Me.ParametersFsLabel.Text = "Label4"
        '
        'LblParameters03
        '
        Me.Parameters03Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Parameters03Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Parameters03Label.ForeColor = System.Drawing.Color.Black
        Me.Parameters03Label.Location = New System.Drawing.Point(52, 48)
        Me.Parameters03Label.Name = "LblParameters03"
        Me.Parameters03Label.Size = New System.Drawing.Size(364, 16)
        Me.Parameters03Label.TabIndex = 2
        Me.Parameters03Label.Text = "Label3"
        '
        'LblParameters02
        '
        Me.Parameters02Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Parameters02Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Parameters02Label.ForeColor = System.Drawing.Color.Black
        Me.Parameters02Label.Location = New System.Drawing.Point(52, 32)
        Me.Parameters02Label.Name = "LblParameters02"
        Me.Parameters02Label.Size = New System.Drawing.Size(364, 16)
        Me.Parameters02Label.TabIndex = 1
        Me.Parameters02Label.Text = "Label2"
        '
        'LblParameters01
        '
        Me.Parameters01Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Parameters01Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Parameters01Label.ForeColor = System.Drawing.Color.Black
        Me.Parameters01Label.Location = New System.Drawing.Point(52, 16)
        Me.Parameters01Label.Name = "LblParameters01"
        Me.Parameters01Label.Size = New System.Drawing.Size(364, 16)
        Me.Parameters01Label.TabIndex = 0
        Me.Parameters01Label.Text = "Label1"
        '
        'Frm_Test
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(462, 479)
        Me.Controls.Add(Me.MainTabs)
        Me.Name = "Frm_Test"
        Me.Text = "Form1"
        Me.MainTabs.ResumeLayout(False)
        Me.PageOne.ResumeLayout(False)
        Me.PageTwo.ResumeLayout(False)
        Me.ParametersGroup.ResumeLayout(False)
        Me.ParametersGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainTabs As System.Windows.Forms.TabControl
    Friend WithEvents PageOne As System.Windows.Forms.TabPage
    Friend WithEvents PageTwo As System.Windows.Forms.TabPage
    Friend WithEvents PasswordDoubleButton As System.Windows.Forms.Button
    Friend WithEvents DoubleButton1 As System.Windows.Forms.Button
    Friend WithEvents DoubleButton7 As System.Windows.Forms.Button
    Friend WithEvents DoubleButton6 As System.Windows.Forms.Button
    Friend WithEvents DoubleButton5 As System.Windows.Forms.Button
    Friend WithEvents DoubleButton4 As System.Windows.Forms.Button
    Friend WithEvents DoubleButton3 As System.Windows.Forms.Button
    Friend WithEvents DoubleButton2 As System.Windows.Forms.Button
    Friend WithEvents DoubleButton0 As System.Windows.Forms.Button
    Friend WithEvents ParametersGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ParametersYmLabel As System.Windows.Forms.Label
    Friend WithEvents ParametersFsLabel As System.Windows.Forms.Label
    Friend WithEvents Parameters03Label As System.Windows.Forms.Label
    Friend WithEvents Parameters02Label As System.Windows.Forms.Label
    Friend WithEvents Parameters01Label As System.Windows.Forms.Label
    Friend WithEvents Para01Caption As System.Windows.Forms.Label
    Friend WithEvents YmdCaption As System.Windows.Forms.Label
    Friend WithEvents MemoCaption As System.Windows.Forms.Label
    Friend WithEvents Para03Caption As System.Windows.Forms.Label
    Friend WithEvents Para02Caption As System.Windows.Forms.Label
    Friend WithEvents DoubleButton1_2 As System.Windows.Forms.Button
    Friend WithEvents MaxFileDateButton As System.Windows.Forms.Button
    Friend WithEvents InternetAuthButton As System.Windows.Forms.Button
End Class
