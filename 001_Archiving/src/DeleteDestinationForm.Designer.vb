<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeleteDestinationForm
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
        Me.components = New System.ComponentModel.Container()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.StatusBarLabel = New System.Windows.Forms.Label()
        Me.DestinationGrid = New System.Windows.Forms.DataGridView()
        Me.MenuBar = New System.Windows.Forms.MenuStrip()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.DeleteModeCombo = New System.Windows.Forms.ComboBox()
        Me.DeleteModeLabel = New System.Windows.Forms.Label()
        Me.DeleteButton = New System.Windows.Forms.Button()
        CType(Me.DestinationGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CancelBtn
        '
        Me.CancelBtn.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CancelBtn.Location = New System.Drawing.Point(220, 204)
        Me.CancelBtn.Name = "Btn終了"
        Me.CancelBtn.Size = New System.Drawing.Size(68, 24)
        Me.CancelBtn.TabIndex = 2071
        Me.CancelBtn.TabStop = False
        Me.CancelBtn.Text = "キャンセル"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'StatusBarLabel
        '
        Me.StatusBarLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.StatusBarLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusBarLabel.ForeColor = System.Drawing.Color.Blue
        Me.StatusBarLabel.Location = New System.Drawing.Point(4, 232)
        Me.StatusBarLabel.Name = "lblStatusBar"
        Me.StatusBarLabel.Size = New System.Drawing.Size(284, 24)
        Me.StatusBarLabel.TabIndex = 2072
        Me.StatusBarLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DestinationGrid
        '
        Me.DestinationGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DestinationGrid.Location = New System.Drawing.Point(0, 60)
        Me.DestinationGrid.Name = "DGVList"
        Me.DestinationGrid.RowTemplate.Height = 21
        Me.DestinationGrid.Size = New System.Drawing.Size(288, 144)
        Me.DestinationGrid.TabIndex = 2527
        '
        'MenuBar
        '
        Me.MenuBar.Location = New System.Drawing.Point(0, 0)
        Me.MenuBar.Name = "MenuStrip1"
        Me.MenuBar.Size = New System.Drawing.Size(290, 24)
        Me.MenuBar.TabIndex = 2528
        Me.MenuBar.Text = "MenuStrip1"
        '
        'DeleteModeCombo
        '
        Me.DeleteModeCombo.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DeleteModeCombo.FormattingEnabled = True
        Me.DeleteModeCombo.Items.AddRange(New Object() {"相手先の全てのバージョンを削除", "削除するバージョンを個別に指定"})
        Me.DeleteModeCombo.Location = New System.Drawing.Point(60, 32)
        Me.DeleteModeCombo.Name = "CmbDelete"
        Me.DeleteModeCombo.Size = New System.Drawing.Size(228, 23)
        Me.DeleteModeCombo.TabIndex = 2529
        '
        'DeleteModeLabel
        '
        Me.DeleteModeLabel.AutoSize = True
        Me.DeleteModeLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DeleteModeLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DeleteModeLabel.Location = New System.Drawing.Point(4, 37)
        Me.DeleteModeLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.DeleteModeLabel.Name = "Lbl削除方法"
        Me.DeleteModeLabel.Size = New System.Drawing.Size(53, 12)
        Me.DeleteModeLabel.TabIndex = 2530
        Me.DeleteModeLabel.Text = "削除方法"
        Me.DeleteModeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DeleteButton
        '
        Me.DeleteButton.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DeleteButton.Location = New System.Drawing.Point(4, 204)
        Me.DeleteButton.Name = "Btn削除"
        Me.DeleteButton.Size = New System.Drawing.Size(216, 24)
        Me.DeleteButton.TabIndex = 2531
        Me.DeleteButton.TabStop = False
        Me.DeleteButton.Text = "削除"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'DeleteDestinationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(290, 258)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.DeleteModeLabel)
        Me.Controls.Add(Me.DeleteModeCombo)
        Me.Controls.Add(Me.DestinationGrid)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.StatusBarLabel)
        Me.Controls.Add(Me.MenuBar)
        Me.MainMenuStrip = Me.MenuBar
        Me.Name = "Frm_DeleteDestination"
        Me.Text = "相手先を削除"
        CType(Me.DestinationGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents StatusBarLabel As System.Windows.Forms.Label
    Friend WithEvents DestinationGrid As System.Windows.Forms.DataGridView
    Friend WithEvents MenuBar As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents DeleteModeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents DeleteModeLabel As System.Windows.Forms.Label
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
End Class
