<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListPickerForm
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
        Me.ResultGrid = New System.Windows.Forms.DataGridView()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.ConfirmButton = New System.Windows.Forms.Button()
        Me.FilterButton = New System.Windows.Forms.Button()
        CType(Me.ResultGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(469, 264)
        Me.CancelButton.Name = "btn中止"
        Me.CancelButton.Size = New System.Drawing.Size(152, 25)
        Me.CancelButton.TabIndex = 2045
        Me.CancelButton.TabStop = False
        Me.CancelButton.Text = "キャンセル"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'ResultGrid
        '
        Me.ResultGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ResultGrid.Location = New System.Drawing.Point(0, 0)
        Me.ResultGrid.MultiSelect = False
        Me.ResultGrid.Name = "dgv"
        Me.ResultGrid.RowTemplate.Height = 21
        Me.ResultGrid.Size = New System.Drawing.Size(623, 246)
        Me.ResultGrid.TabIndex = 2046
        '
        'StatusLabel
        '
        Me.StatusLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.StatusLabel.Location = New System.Drawing.Point(12, 312)
        Me.StatusLabel.Name = "lblStatusBar"
        Me.StatusLabel.Size = New System.Drawing.Size(623, 16)
        Me.StatusLabel.TabIndex = 2047
        Me.StatusLabel.Text = "ddddddd"
        '
        'ConfirmButton
        '
        Me.ConfirmButton.Location = New System.Drawing.Point(12, 272)
        Me.ConfirmButton.Name = "btn確定"
        Me.ConfirmButton.Size = New System.Drawing.Size(152, 25)
        Me.ConfirmButton.TabIndex = 2048
        Me.ConfirmButton.TabStop = False
        Me.ConfirmButton.Text = "確定"
        Me.ConfirmButton.UseVisualStyleBackColor = True
        '
        'FilterButton
        '
        Me.FilterButton.Location = New System.Drawing.Point(184, 264)
        Me.FilterButton.Name = "btn絞込"
        Me.FilterButton.Size = New System.Drawing.Size(152, 25)
        Me.FilterButton.TabIndex = 2049
        Me.FilterButton.TabStop = False
        Me.FilterButton.UseVisualStyleBackColor = True
        '
        'Frm一覧選択CSV雛形
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(661, 337)
        Me.Controls.Add(Me.FilterButton)
        Me.Controls.Add(Me.ConfirmButton)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.ResultGrid)
        Me.Controls.Add(Me.CancelButton)
        Me.Name = "Frm一覧選択CSV雛形"
        Me.Text = "一覧選択画面"
        CType(Me.ResultGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ResultGrid As System.Windows.Forms.DataGridView
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents ConfirmButton As System.Windows.Forms.Button
    Friend WithEvents FilterButton As System.Windows.Forms.Button
End Class
