<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReplaceDialog
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Me.SearchWordBox = New System.Windows.Forms.TextBox()
        Me.ReplaceWordBox = New System.Windows.Forms.TextBox()
        Me.SearchLabel = New System.Windows.Forms.Label()
        Me.ReplaceLabel = New System.Windows.Forms.Label()
        Me.NextSearchButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.ReplaceButton = New System.Windows.Forms.Button()
        Me.ReplaceAllButton = New System.Windows.Forms.Button()
        Me.UndoButton = New System.Windows.Forms.Button()
        Me.CaseNoteLabel = New System.Windows.Forms.Label()
        Me.ReplaceCheckBox = New System.Windows.Forms.CheckBox()
        Me.ResetSearchButton = New System.Windows.Forms.Button()
        Me.SearchPositionLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SearchWordBox
        '
        Me.SearchWordBox.AllowDrop = True
        Me.SearchWordBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SearchWordBox.Location = New System.Drawing.Point(96, 16)
        Me.SearchWordBox.Name = "txtSerchWord"
        Me.SearchWordBox.Size = New System.Drawing.Size(187, 22)
        Me.SearchWordBox.TabIndex = 0
        '
        'ReplaceWordBox
        '
        Me.ReplaceWordBox.AllowDrop = True
        Me.ReplaceWordBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReplaceWordBox.Location = New System.Drawing.Point(96, 44)
        Me.ReplaceWordBox.Name = "txtReplaceWord"
        Me.ReplaceWordBox.Size = New System.Drawing.Size(187, 22)
        Me.ReplaceWordBox.TabIndex = 1
        '
        'SearchLabel
        '
        Me.SearchLabel.AutoSize = True
        Me.SearchLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SearchLabel.Location = New System.Drawing.Point(12, 20)
        Me.SearchLabel.Name = "Label1"
        Me.SearchLabel.Size = New System.Drawing.Size(77, 13)
        Me.SearchLabel.TabIndex = 11
        Me.SearchLabel.Text = "検索文字列"
        '
        'ReplaceLabel
        '
        Me.ReplaceLabel.AutoSize = True
        Me.ReplaceLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReplaceLabel.Location = New System.Drawing.Point(12, 52)
        Me.ReplaceLabel.Name = "Label2"
        Me.ReplaceLabel.Size = New System.Drawing.Size(77, 13)
        Me.ReplaceLabel.TabIndex = 12
        Me.ReplaceLabel.Text = "置換文字列"
        '
        'NextSearchButton
        '
        Me.NextSearchButton.Location = New System.Drawing.Point(292, 16)
        Me.NextSearchButton.Name = "btn次検索"
        Me.NextSearchButton.Size = New System.Drawing.Size(76, 22)
        Me.NextSearchButton.TabIndex = 15
        Me.NextSearchButton.TabStop = False
        Me.NextSearchButton.Text = "次検索"
        Me.NextSearchButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Enabled = False
        Me.CancelButton.Location = New System.Drawing.Point(460, 16)
        Me.CancelButton.Name = "btnキャンセル"
        Me.CancelButton.Size = New System.Drawing.Size(76, 22)
        Me.CancelButton.TabIndex = 16
        Me.CancelButton.TabStop = False
        Me.CancelButton.Text = "キャンセル"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'ReplaceButton
        '
        Me.ReplaceButton.Location = New System.Drawing.Point(292, 40)
        Me.ReplaceButton.Name = "btn置換"
        Me.ReplaceButton.Size = New System.Drawing.Size(76, 22)
        Me.ReplaceButton.TabIndex = 17
        Me.ReplaceButton.TabStop = False
        Me.ReplaceButton.Text = "置換"
        Me.ReplaceButton.UseVisualStyleBackColor = True
        '
        'ReplaceAllButton
        '
        Me.ReplaceAllButton.Location = New System.Drawing.Point(292, 64)
        Me.ReplaceAllButton.Name = "btn全置換"
        Me.ReplaceAllButton.Size = New System.Drawing.Size(76, 22)
        Me.ReplaceAllButton.TabIndex = 18
        Me.ReplaceAllButton.TabStop = False
        Me.ReplaceAllButton.Text = "全置換"
        Me.ReplaceAllButton.UseVisualStyleBackColor = True
        '
        'UndoButton
        '
        Me.UndoButton.Location = New System.Drawing.Point(292, 88)
        Me.UndoButton.Name = "btnUndo"
        Me.UndoButton.Size = New System.Drawing.Size(76, 22)
        Me.UndoButton.TabIndex = 19
        Me.UndoButton.TabStop = False
        Me.UndoButton.Text = "最初に戻す"
        Me.UndoButton.UseVisualStyleBackColor = True
        '
        'CaseNoteLabel
        '
        Me.CaseNoteLabel.AutoSize = True
        Me.CaseNoteLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CaseNoteLabel.Location = New System.Drawing.Point(4, 120)
        Me.CaseNoteLabel.Name = "Label3"
        Me.CaseNoteLabel.Size = New System.Drawing.Size(181, 12)
        Me.CaseNoteLabel.TabIndex = 20
        Me.CaseNoteLabel.Text = "検索は大文字、小文字を区別しない"
        '
        'ReplaceCheckBox
        '
        Me.ReplaceCheckBox.AutoSize = True
        Me.ReplaceCheckBox.Location = New System.Drawing.Point(96, 72)
        Me.ReplaceCheckBox.Name = "chk置換を行う"
        Me.ReplaceCheckBox.Size = New System.Drawing.Size(76, 16)
        Me.ReplaceCheckBox.TabIndex = 22
        Me.ReplaceCheckBox.TabStop = False
        Me.ReplaceCheckBox.Text = "置換を行う"
        Me.ReplaceCheckBox.UseVisualStyleBackColor = True
        '
        'ResetSearchButton
        '
        Me.ResetSearchButton.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResetSearchButton.Location = New System.Drawing.Point(292, 112)
        Me.ResetSearchButton.Name = "btn最初から検索"
        Me.ResetSearchButton.Size = New System.Drawing.Size(76, 22)
        Me.ResetSearchButton.TabIndex = 23
        Me.ResetSearchButton.TabStop = False
        Me.ResetSearchButton.Text = "検索位置戻"
        Me.ResetSearchButton.UseVisualStyleBackColor = True
        '
        'SearchPositionLabel
        '
        Me.SearchPositionLabel.Location = New System.Drawing.Point(204, 92)
        Me.SearchPositionLabel.Name = "lbl検索位置"
        Me.SearchPositionLabel.Size = New System.Drawing.Size(80, 16)
        Me.SearchPositionLabel.TabIndex = 24
        Me.SearchPositionLabel.Text = "Label4"
        Me.SearchPositionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmTextEditorReplace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(373, 137)
        Me.Controls.Add(Me.SearchPositionLabel)
        Me.Controls.Add(Me.ResetSearchButton)
        Me.Controls.Add(Me.ReplaceCheckBox)
        Me.Controls.Add(Me.CaseNoteLabel)
        Me.Controls.Add(Me.UndoButton)
        Me.Controls.Add(Me.ReplaceAllButton)
        Me.Controls.Add(Me.ReplaceButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.NextSearchButton)
        Me.Controls.Add(Me.ReplaceLabel)
        Me.Controls.Add(Me.SearchLabel)
        Me.Controls.Add(Me.ReplaceWordBox)
        Me.Controls.Add(Me.SearchWordBox)
        Me.Name = "FrmTextEditorReplace"
        Me.Text = "文字列の置換"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SearchWordBox As System.Windows.Forms.TextBox
    Friend WithEvents ReplaceWordBox As System.Windows.Forms.TextBox
    Friend WithEvents SearchLabel As System.Windows.Forms.Label
    Friend WithEvents ReplaceLabel As System.Windows.Forms.Label
    Friend WithEvents NextSearchButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ReplaceButton As System.Windows.Forms.Button
    Friend WithEvents ReplaceAllButton As System.Windows.Forms.Button
    Friend WithEvents UndoButton As System.Windows.Forms.Button
    Friend WithEvents CaseNoteLabel As System.Windows.Forms.Label
    Friend WithEvents ReplaceCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ResetSearchButton As System.Windows.Forms.Button
    Friend WithEvents SearchPositionLabel As System.Windows.Forms.Label
End Class
