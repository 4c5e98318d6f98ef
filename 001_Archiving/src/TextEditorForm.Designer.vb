<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextEditorForm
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
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.FileMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FirstSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecondSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReplaceMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditorTextBox = New System.Windows.Forms.TextBox()
        Me.ClearMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(480, 444)
        Me.CancelButton.Name = "btnキャンセル"
        Me.CancelButton.Size = New System.Drawing.Size(84, 24)
        Me.CancelButton.TabIndex = 2053
        Me.CancelButton.Text = "キャンセル"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'StatusLabel
        '
        Me.StatusLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.StatusLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusLabel.Location = New System.Drawing.Point(4, 444)
        Me.StatusLabel.Name = "lblStatusBar"
        Me.StatusLabel.Size = New System.Drawing.Size(472, 21)
        Me.StatusLabel.TabIndex = 2050
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenuItem, Me.RunMenuItem, Me.ClearMenuItem, Me.BackMenuItem, Me.CancelMenuItem, Me.ReplaceMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MenuStrip"
        Me.MainMenu.Size = New System.Drawing.Size(569, 24)
        Me.MainMenu.TabIndex = 2051
        Me.MainMenu.Text = "MenuStrip1"
        '
        'FileMenuItem
        '
        Me.FileMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewMenuItem, Me.OpenMenuItem, Me.FirstSeparator, Me.SaveMenuItem, Me.SaveAsMenuItem, Me.SecondSeparator, Me.ExitMenuItem})
        Me.FileMenuItem.Name = "ToolStripMenuItemファイル"
        Me.FileMenuItem.ShortcutKeyDisplayString = "F"
        Me.FileMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.FileMenuItem.Text = "ファイル(F)"
        '
        'NewMenuItem
        '
        Me.NewMenuItem.Name = "ToolStripMenuItemF新規作成"
        Me.NewMenuItem.ShortcutKeyDisplayString = "N"
        Me.NewMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.NewMenuItem.Text = "新規作成(N)"
        '
        'OpenMenuItem
        '
        Me.OpenMenuItem.Name = "ToolStripMenuItemF開く"
        Me.OpenMenuItem.ShortcutKeyDisplayString = "O"
        Me.OpenMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.OpenMenuItem.Text = "開く(O)"
        '
        'FirstSeparator
        '
        Me.FirstSeparator.Name = "ToolStripSeparator1"
        Me.FirstSeparator.Size = New System.Drawing.Size(189, 6)
        '
        'SaveMenuItem
        '
        Me.SaveMenuItem.Name = "ToolStripMenuItemF上書き保存"
        Me.SaveMenuItem.ShortcutKeyDisplayString = "S"
        Me.SaveMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SaveMenuItem.Text = "上書き保存(S)"
        '
        'SaveAsMenuItem
        '
        Me.SaveAsMenuItem.Name = "ToolStripMenuItemF名前を付けて保存"
        Me.SaveAsMenuItem.ShortcutKeyDisplayString = "A"
        Me.SaveAsMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SaveAsMenuItem.Text = "名前を付けて保存(A)"
        '
        'SecondSeparator
        '
        Me.SecondSeparator.Name = "ToolStripSeparator2"
        Me.SecondSeparator.Size = New System.Drawing.Size(189, 6)
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Name = "ToolStripMenuItemF編集終了"
        Me.ExitMenuItem.ShortcutKeyDisplayString = "X"
        Me.ExitMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ExitMenuItem.Text = "編集終了(X)"
        '
        'RunMenuItem
        '
        Me.RunMenuItem.Name = "ToolStripMenuItem実行"
        Me.RunMenuItem.ShortcutKeyDisplayString = "E"
        Me.RunMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.RunMenuItem.Text = "実行(E)"
        '
        'BackMenuItem
        '
        Me.BackMenuItem.Name = "ToolStripMenuItem戻る"
        Me.BackMenuItem.ShortcutKeyDisplayString = "R"
        Me.BackMenuItem.Size = New System.Drawing.Size(55, 20)
        Me.BackMenuItem.Text = "戻る(R)"
        '
        'CancelMenuItem
        '
        Me.CancelMenuItem.Name = "ToolStripMenuItemキャンセル"
        Me.CancelMenuItem.Size = New System.Drawing.Size(80, 20)
        Me.CancelMenuItem.Text = "キャンセル(C)"
        '
        'ReplaceMenuItem
        '
        Me.ReplaceMenuItem.Name = "ToolStripMenuItem置換"
        Me.ReplaceMenuItem.ShortcutKeyDisplayString = "S"
        Me.ReplaceMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.ReplaceMenuItem.Text = "置換(S)"
        '
        'EditorTextBox
        '
        Me.EditorTextBox.AcceptsReturn = True
        Me.EditorTextBox.AcceptsTab = True
        Me.EditorTextBox.AllowDrop = True
        Me.EditorTextBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EditorTextBox.Location = New System.Drawing.Point(4, 28)
        Me.EditorTextBox.Multiline = True
        Me.EditorTextBox.Name = "txtEditor"
        Me.EditorTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.EditorTextBox.Size = New System.Drawing.Size(436, 328)
        Me.EditorTextBox.TabIndex = 2054
        Me.EditorTextBox.WordWrap = False
        '
        'ClearMenuItem
        '
        Me.ClearMenuItem.Name = "TSMクリア"
        Me.ClearMenuItem.Size = New System.Drawing.Size(45, 20)
        Me.ClearMenuItem.Text = "クリア"
        '
        'TextEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(569, 477)
        Me.Controls.Add(Me.EditorTextBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.MainMenu)
        Me.Name = "FrmTextEditor"
        Me.Text = "Form1"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents EditorTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReplaceMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FirstSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecondSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CancelMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
