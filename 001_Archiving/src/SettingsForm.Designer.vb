Imports System.ComponentModel

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SettingsForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents LicenseLinkLabelAlt As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.MainTabControl = New System.Windows.Forms.TabControl()
        Me.FirstTabPage = New System.Windows.Forms.TabPage()
        Me.SecondTabPage = New System.Windows.Forms.TabPage()
        Me.FirstButton = New System.Windows.Forms.Button()
        Me.FirstLabel = New System.Windows.Forms.Label()
        Me.FirstGroupBox = New System.Windows.Forms.GroupBox()
        Me.SecondGroupBox = New System.Windows.Forms.GroupBox()
        Me.FirstTextBox = New System.Windows.Forms.TextBox()
        Me.FirstCheckBox = New System.Windows.Forms.CheckBox()
        Me.SecondTextBox = New System.Windows.Forms.TextBox()
        Me.SecondCheckBox = New System.Windows.Forms.CheckBox()
        Me.SecondLabel = New System.Windows.Forms.Label()
        Me.SecondButton = New System.Windows.Forms.Button()
        Me.ThirdLabel = New System.Windows.Forms.Label()
        Me.ThirdTextBox = New System.Windows.Forms.TextBox()
        Me.ThirdButton = New System.Windows.Forms.Button()
        Me.FourthButton = New System.Windows.Forms.Button()
        Me.FifthButton = New System.Windows.Forms.Button()
        Me.SixthButton = New System.Windows.Forms.Button()
        Me.FirstComboBox = New System.Windows.Forms.ComboBox()
        Me.FourthLabel = New System.Windows.Forms.Label()
        Me.FifthLabel = New System.Windows.Forms.Label()
        Me.SixthLabel = New System.Windows.Forms.Label()
        Me.SeventhLabel = New System.Windows.Forms.Label()
        Me.ThirdTabPage = New System.Windows.Forms.TabPage()
        Me.SeventhButton = New System.Windows.Forms.Button()
        Me.EighthLabel = New System.Windows.Forms.Label()
        Me.NinthLabel = New System.Windows.Forms.Label()
        Me.TenthLabel = New System.Windows.Forms.Label()
        Me.EleventhLabel = New System.Windows.Forms.Label()
        Me.TwelfthLabel = New System.Windows.Forms.Label()
        Me.ThirteenthLabel = New System.Windows.Forms.Label()
        Me.FourteenthLabel = New System.Windows.Forms.Label()
        Me.FifteenthLabel = New System.Windows.Forms.Label()
        Me.MainDataGrid = New System.Windows.Forms.DataGridView()
        Me.EighthButton = New System.Windows.Forms.Button()
        Me.NinthButton = New System.Windows.Forms.Button()
        Me.TenthButton = New System.Windows.Forms.Button()
        Me.EleventhButton = New System.Windows.Forms.Button()
        Me.TwelfthButton = New System.Windows.Forms.Button()
        Me.ThirteenthButton = New System.Windows.Forms.Button()
        Me.FourthTextBox = New System.Windows.Forms.TextBox()
        Me.SixteenthLabel = New System.Windows.Forms.Label()
        Me.FifthTextBox = New System.Windows.Forms.TextBox()
        Me.SeventeenthLabel = New System.Windows.Forms.Label()
        Me.FourteenthButton = New System.Windows.Forms.Button()
        Me.FifteenthButton = New System.Windows.Forms.Button()
        Me.EighteenthLabel = New System.Windows.Forms.Label()
        Me.SixthTextBox = New System.Windows.Forms.TextBox()
        Me.NineteenthLabel = New System.Windows.Forms.Label()
        Me.SecondComboBox = New System.Windows.Forms.ComboBox()
        Me.TwentiethLabel = New System.Windows.Forms.Label()
        Me.TwentyFirstLabel = New System.Windows.Forms.Label()
        Me.TwentySecondLabel = New System.Windows.Forms.Label()
        Me.TwentyThirdLabel = New System.Windows.Forms.Label()
        Me.TwentyFourthLabel = New System.Windows.Forms.Label()
        Me.TwentyFifthLabel = New System.Windows.Forms.Label()
        Me.TwentySixthLabel = New System.Windows.Forms.Label()
        Me.TwentySeventhLabel = New System.Windows.Forms.Label()
        Me.FourthTabPage = New System.Windows.Forms.TabPage()
        Me.SixteenthButton = New System.Windows.Forms.Button()
        Me.TwentyEighthLabel = New System.Windows.Forms.Label()
        Me.TwentyNinthLabel = New System.Windows.Forms.Label()
        Me.SeventhTextBox = New System.Windows.Forms.TextBox()
        Me.ThirtiethLabel = New System.Windows.Forms.Label()
        Me.ThirtyFirstLabel = New System.Windows.Forms.Label()
        Me.ThirtySecondLabel = New System.Windows.Forms.Label()
        Me.EighthTextBox = New System.Windows.Forms.TextBox()
        Me.ThirdCheckBox = New System.Windows.Forms.CheckBox()
        Me.ThirtyThirdLabel = New System.Windows.Forms.Label()
        Me.ThirtyFourthLabel = New System.Windows.Forms.Label()
        Me.SeventeenthButton = New System.Windows.Forms.Button()
        Me.ThirtyFifthLabel = New System.Windows.Forms.Label()
        Me.ThirtySixthLabel = New System.Windows.Forms.Label()
        Me.FourthCheckBox = New System.Windows.Forms.CheckBox()
        Me.FifthCheckBox = New System.Windows.Forms.CheckBox()
        Me.ThirtySeventhLabel = New System.Windows.Forms.Label()
        Me.ThirtyEighthLabel = New System.Windows.Forms.Label()
        Me.EighteenthButton = New System.Windows.Forms.Button()
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.FirstMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.SecondMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ThirdMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FifthTabPage = New System.Windows.Forms.TabPage()
        Me.SixthCheckBox = New System.Windows.Forms.CheckBox()
        Me.NineteenthButton = New System.Windows.Forms.Button()
        Me.ThirtyNinthLabel = New System.Windows.Forms.Label()
        Me.FortiethLabel = New System.Windows.Forms.Label()
        Me.ThirdComboBox = New System.Windows.Forms.ComboBox()
        Me.FortyFirstLabel = New System.Windows.Forms.Label()
        Me.SortOrderCombo = New System.Windows.Forms.ComboBox()
        Me.SortOrderLabel = New System.Windows.Forms.Label()
        Me.FirstNameCombo = New System.Windows.Forms.ComboBox()
        Me.PrefixCombo = New System.Windows.Forms.ComboBox()
        Me.PrefixLabel = New System.Windows.Forms.Label()
        Me.PhoneCombo = New System.Windows.Forms.ComboBox()
        Me.MemoCombo = New System.Windows.Forms.ComboBox()
        Me.ZipCombo = New System.Windows.Forms.ComboBox()
        Me.FolderLinkLabel = New System.Windows.Forms.Label()
        Me.OptionOneCheck = New System.Windows.Forms.CheckBox()
        Me.OptionTwoCheck = New System.Windows.Forms.CheckBox()
        Me.OptionThreeCheck = New System.Windows.Forms.CheckBox()
        Me.OptionFourCheck = New System.Windows.Forms.CheckBox()
        Me.RuntimeVersionLabel = New System.Windows.Forms.Label()
        Me.FrameworkLabel = New System.Windows.Forms.Label()
        Me.SystemVersionLabel = New System.Windows.Forms.Label()
        Me.AssemblyLabel = New System.Windows.Forms.Label()
        Me.SizeLabel = New System.Windows.Forms.Label()
        Me.DefaultPartnerBox = New System.Windows.Forms.TextBox()
        Me.SecurityModeCombo = New System.Windows.Forms.ComboBox()
        Me.ModifiedDateLabel = New System.Windows.Forms.Label()
        Me.PathLabel = New System.Windows.Forms.Label()
        Me.FolderPathBox = New System.Windows.Forms.TextBox()
        Me.StatusTimer = New System.Windows.Forms.Timer(Me._components)
        Me.AutoSaveCheck = New System.Windows.Forms.CheckBox()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.BackupLabel = New System.Windows.Forms.Label()
        Me.TemplateCombo = New System.Windows.Forms.ComboBox()
        Me.ExtraTab = New System.Windows.Forms.TabPage()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.ExportModeCombo = New System.Windows.Forms.ComboBox()
        Me.ExportLabel = New System.Windows.Forms.Label()
        Me.PasswordSetButton = New System.Windows.Forms.Button()
        Me.PasswordClearButton = New System.Windows.Forms.Button()
        Me.FolderOpenButton = New System.Windows.Forms.Button()
        Me.ExtraActionButton = New System.Windows.Forms.Button()
        Me.PasswordGroup = New System.Windows.Forms.GroupBox()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.PasswordStatusLabel = New System.Windows.Forms.Label()
        Me.NoteBox = New System.Windows.Forms.TextBox()
        Me.ServerBox = New System.Windows.Forms.TextBox()
        Me.ServerLabel = New System.Windows.Forms.Label()
        Me.PortLabel = New System.Windows.Forms.Label()
        Me.DebugMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicenseLinkLabelAlt = New System.Windows.Forms.Label()
        Me.MainMenu.SuspendLayout()
        Me.MainTabControl.SuspendLayout()
        Me.FirstTabPage.SuspendLayout()
        Me.SecondTabPage.SuspendLayout()
        Me.FourthTabPage.SuspendLayout()
        Me.FifthTabPage.SuspendLayout()
        Me.ExtraTab.SuspendLayout()
        Me.ThirdTabPage.SuspendLayout()
        Me.FirstGroupBox.SuspendLayout()
        Me.SecondGroupBox.SuspendLayout()
        Me.PasswordGroup.SuspendLayout()
        CType(Me.MainDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FirstMenuItem, Me.DebugMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "_menuStrip"
        Me.MainMenu.Size = New System.Drawing.Size(624, 24)
        Me.MainMenu.TabIndex = 0
        Me.MainMenu.Text = "MenuStrip1"
        '
        'FirstMenuItem
        '
        Me.FirstMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SecondMenuItem, Me.ThirdMenuItem})
        Me.FirstMenuItem.Name = "_tsmHomePageHelp"
        Me.FirstMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.FirstMenuItem.Text = "ヘルプ"
        '
        'DebugMenuItem
        '
        Me.DebugMenuItem.Name = "_tsmCipherMethodHelp"
        Me.DebugMenuItem.Size = New System.Drawing.Size(110, 20)
        Me.DebugMenuItem.Text = "暗号方式の説明"
        '
        'SecondMenuItem
        '
        Me.SecondMenuItem.Name = "_tsmHelp"
        Me.SecondMenuItem.Size = New System.Drawing.Size(220, 20)
        Me.SecondMenuItem.Text = "Help"
        '
        'ThirdMenuItem
        '
        Me.ThirdMenuItem.Name = "_tsmCreatePasswordFile"
        Me.ThirdMenuItem.Size = New System.Drawing.Size(220, 20)
        Me.ThirdMenuItem.Text = "パスワード設定ファイルの作成"
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.FirstTabPage)
        Me.MainTabControl.Controls.Add(Me.SecondTabPage)
        Me.MainTabControl.Controls.Add(Me.FourthTabPage)
        Me.MainTabControl.Controls.Add(Me.FifthTabPage)
        Me.MainTabControl.Controls.Add(Me.ExtraTab)
        Me.MainTabControl.Controls.Add(Me.ThirdTabPage)
        Me.MainTabControl.Location = New System.Drawing.Point(4, 28)
        Me.MainTabControl.Name = "_settingTabs"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(616, 372)
        Me.MainTabControl.TabIndex = 1
        '
        'FirstTabPage
        '
        Me.FirstTabPage.Controls.Add(Me.FirstGroupBox)
        Me.FirstTabPage.Controls.Add(Me.SecondGroupBox)
        Me.FirstTabPage.Controls.Add(Me.SixteenthLabel)
        Me.FirstTabPage.Controls.Add(Me.FifthTextBox)
        Me.FirstTabPage.Controls.Add(Me.SeventeenthLabel)
        Me.FirstTabPage.Controls.Add(Me.FifthCheckBox)
        Me.FirstTabPage.Controls.Add(Me.ThirdCheckBox)
        Me.FirstTabPage.Controls.Add(Me.ThirteenthButton)
        Me.FirstTabPage.Controls.Add(Me.FourthTextBox)
        Me.FirstTabPage.Controls.Add(Me.FourteenthButton)
        Me.FirstTabPage.Controls.Add(Me.ThirdButton)
        Me.FirstTabPage.Location = New System.Drawing.Point(4, 22)
        Me.FirstTabPage.Name = "_tabPageGeneral"
        Me.FirstTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.FirstTabPage.Size = New System.Drawing.Size(608, 346)
        Me.FirstTabPage.TabIndex = 0
        Me.FirstTabPage.Text = "基本設定"
        Me.FirstTabPage.UseVisualStyleBackColor = True
        '
        'FirstGroupBox
        '
        Me.FirstGroupBox.Controls.Add(Me.SecondCheckBox)
        Me.FirstGroupBox.Controls.Add(Me.SecondLabel)
        Me.FirstGroupBox.Controls.Add(Me.SecondTextBox)
        Me.FirstGroupBox.Location = New System.Drawing.Point(8, 8)
        Me.FirstGroupBox.Name = "_grpCompressDest"
        Me.FirstGroupBox.Size = New System.Drawing.Size(588, 72)
        Me.FirstGroupBox.TabIndex = 0
        Me.FirstGroupBox.Text = "圧縮先フォルダ"
        '
        'SecondCheckBox
        '
        Me.SecondCheckBox.Location = New System.Drawing.Point(10, 18)
        Me.SecondCheckBox.Name = "_chkCompressDestSelect"
        Me.SecondCheckBox.Size = New System.Drawing.Size(220, 20)
        Me.SecondCheckBox.TabIndex = 0
        Me.SecondCheckBox.Text = "圧縮先フォルダを指定する"
        Me.SecondCheckBox.UseVisualStyleBackColor = True
        '
        'SecondLabel
        '
        Me.SecondLabel.Location = New System.Drawing.Point(236, 20)
        Me.SecondLabel.Name = "_lblCompressDest"
        Me.SecondLabel.Size = New System.Drawing.Size(340, 16)
        Me.SecondLabel.TabIndex = 1
        Me.SecondLabel.Text = "（未指定時は、元のファイルと同じフォルダ）"
        '
        'SecondTextBox
        '
        Me.SecondTextBox.AllowDrop = True
        Me.SecondTextBox.Location = New System.Drawing.Point(10, 42)
        Me.SecondTextBox.Name = "_txtCompressDest"
        Me.SecondTextBox.Size = New System.Drawing.Size(566, 19)
        Me.SecondTextBox.TabIndex = 2
        Me.MainToolTip.SetToolTip(Me.SecondTextBox, "フォルダをドラッグドロップして下さい")
        '
        'SecondGroupBox
        '
        Me.SecondGroupBox.Controls.Add(Me.FirstCheckBox)
        Me.SecondGroupBox.Controls.Add(Me.FirstTextBox)
        Me.SecondGroupBox.Location = New System.Drawing.Point(8, 88)
        Me.SecondGroupBox.Name = "_grpExtractDest"
        Me.SecondGroupBox.Size = New System.Drawing.Size(588, 72)
        Me.SecondGroupBox.TabIndex = 1
        Me.SecondGroupBox.Text = "解凍先フォルダ"
        '
        'FirstCheckBox
        '
        Me.FirstCheckBox.Location = New System.Drawing.Point(10, 18)
        Me.FirstCheckBox.Name = "_chkExtractDestSelect"
        Me.FirstCheckBox.Size = New System.Drawing.Size(220, 20)
        Me.FirstCheckBox.TabIndex = 0
        Me.FirstCheckBox.Text = "解凍先フォルダを指定する"
        Me.FirstCheckBox.UseVisualStyleBackColor = True
        '
        'FirstTextBox
        '
        Me.FirstTextBox.AllowDrop = True
        Me.FirstTextBox.Location = New System.Drawing.Point(10, 42)
        Me.FirstTextBox.Name = "_txtExtractDest"
        Me.FirstTextBox.Size = New System.Drawing.Size(566, 19)
        Me.FirstTextBox.TabIndex = 1
        Me.MainToolTip.SetToolTip(Me.FirstTextBox, "フォルダをドラッグドロップして下さい")
        '
        'SixteenthLabel
        '
        Me.SixteenthLabel.Location = New System.Drawing.Point(8, 174)
        Me.SixteenthLabel.Name = "_lblCaption15"
        Me.SixteenthLabel.Size = New System.Drawing.Size(170, 19)
        Me.SixteenthLabel.TabIndex = 2
        Me.SixteenthLabel.Text = "作業フォルダの保存日数"
        Me.SixteenthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FifthTextBox
        '
        Me.FifthTextBox.Location = New System.Drawing.Point(184, 174)
        Me.FifthTextBox.Name = "_txtWorkFolderDeleteDays"
        Me.FifthTextBox.Size = New System.Drawing.Size(50, 19)
        Me.FifthTextBox.TabIndex = 3
        Me.FifthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SeventeenthLabel
        '
        Me.SeventeenthLabel.Location = New System.Drawing.Point(240, 174)
        Me.SeventeenthLabel.Name = "_lblCaption16"
        Me.SeventeenthLabel.Size = New System.Drawing.Size(120, 19)
        Me.SeventeenthLabel.TabIndex = 4
        Me.SeventeenthLabel.Text = "日後に削除"
        Me.SeventeenthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FifthCheckBox
        '
        Me.FifthCheckBox.Location = New System.Drawing.Point(16, 204)
        Me.FifthCheckBox.Name = "_chkShowMessage"
        Me.FifthCheckBox.Size = New System.Drawing.Size(300, 20)
        Me.FifthCheckBox.TabIndex = 5
        Me.FifthCheckBox.Text = "完了時にメッセージを表示する"
        Me.FifthCheckBox.UseVisualStyleBackColor = True
        '
        'ThirdCheckBox
        '
        Me.ThirdCheckBox.Location = New System.Drawing.Point(330, 204)
        Me.ThirdCheckBox.Name = "_chkRank0"
        Me.ThirdCheckBox.Size = New System.Drawing.Size(200, 20)
        Me.ThirdCheckBox.TabIndex = 6
        Me.ThirdCheckBox.Text = "ランク0"
        Me.ThirdCheckBox.UseVisualStyleBackColor = True
        Me.ThirdCheckBox.Visible = False
        '
        'ThirteenthButton
        '
        Me.ThirteenthButton.Location = New System.Drawing.Point(16, 240)
        Me.ThirteenthButton.Name = "_btnStartPw"
        Me.ThirteenthButton.Size = New System.Drawing.Size(160, 26)
        Me.ThirteenthButton.TabIndex = 7
        Me.ThirteenthButton.Text = "起動時パスワード設定"
        Me.ThirteenthButton.UseVisualStyleBackColor = True
        '
        'FourthTextBox
        '
        Me.FourthTextBox.Location = New System.Drawing.Point(184, 243)
        Me.FourthTextBox.Name = "_txtStartPw"
        Me.FourthTextBox.ReadOnly = True
        Me.FourthTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.FourthTextBox.Size = New System.Drawing.Size(130, 19)
        Me.FourthTextBox.TabIndex = 8
        Me.MainToolTip.SetToolTip(Me.FourthTextBox, "ダブルクリックで、起動時パスワードを設定します。")
        '
        'FourteenthButton
        '
        Me.FourteenthButton.Location = New System.Drawing.Point(330, 240)
        Me.FourteenthButton.Name = "_btnPrintSettings"
        Me.FourteenthButton.Size = New System.Drawing.Size(130, 26)
        Me.FourteenthButton.TabIndex = 9
        Me.FourteenthButton.Text = "全設定 出力"
        Me.FourteenthButton.UseVisualStyleBackColor = True
        '
        'ThirdButton
        '
        Me.ThirdButton.Location = New System.Drawing.Point(508, 306)
        Me.ThirdButton.Name = "_btnRegisterBasic"
        Me.ThirdButton.Size = New System.Drawing.Size(88, 30)
        Me.ThirdButton.TabIndex = 10
        Me.ThirdButton.Text = "登録"
        Me.ThirdButton.UseVisualStyleBackColor = True
        '
        'SecondTabPage
        '
        Me.SecondTabPage.Controls.Add(Me.SeventhLabel)
        Me.SecondTabPage.Controls.Add(Me.FirstComboBox)
        Me.SecondTabPage.Controls.Add(Me.PathLabel)
        Me.SecondTabPage.Controls.Add(Me.FolderPathBox)
        Me.SecondTabPage.Controls.Add(Me.BrowseButton)
        Me.SecondTabPage.Controls.Add(Me.FifthLabel)
        Me.SecondTabPage.Controls.Add(Me.NineteenthLabel)
        Me.SecondTabPage.Controls.Add(Me.SecondComboBox)
        Me.SecondTabPage.Controls.Add(Me.ThirdLabel)
        Me.SecondTabPage.Controls.Add(Me.ThirdTextBox)
        Me.SecondTabPage.Controls.Add(Me.SecondButton)
        Me.SecondTabPage.Controls.Add(Me.EighteenthLabel)
        Me.SecondTabPage.Controls.Add(Me.SixthTextBox)
        Me.SecondTabPage.Controls.Add(Me.FifteenthButton)
        Me.SecondTabPage.Controls.Add(Me.FourthLabel)
        Me.SecondTabPage.Controls.Add(Me.OptionThreeCheck)
        Me.SecondTabPage.Controls.Add(Me.OptionFourCheck)
        Me.SecondTabPage.Controls.Add(Me.FourthCheckBox)
        Me.SecondTabPage.Controls.Add(Me.SixthLabel)
        Me.SecondTabPage.Controls.Add(Me.SixthButton)
        Me.SecondTabPage.Controls.Add(Me.FifthButton)
        Me.SecondTabPage.Controls.Add(Me.FourthButton)
        Me.SecondTabPage.Location = New System.Drawing.Point(4, 22)
        Me.SecondTabPage.Name = "_tabPageOptions"
        Me.SecondTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SecondTabPage.Size = New System.Drawing.Size(608, 346)
        Me.SecondTabPage.TabIndex = 1
        Me.SecondTabPage.Text = "相手先登録"
        Me.SecondTabPage.UseVisualStyleBackColor = True
        '
        'SeventhLabel
        '
        Me.SeventhLabel.Location = New System.Drawing.Point(8, 12)
        Me.SeventhLabel.Name = "_lblCaption1"
        Me.SeventhLabel.Size = New System.Drawing.Size(80, 19)
        Me.SeventhLabel.TabIndex = 0
        Me.SeventhLabel.Text = "相手先名"
        Me.SeventhLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FirstComboBox
        '
        Me.FirstComboBox.FormattingEnabled = True
        Me.FirstComboBox.Location = New System.Drawing.Point(94, 10)
        Me.FirstComboBox.Name = "_cmbSettingNameIndividual"
        Me.FirstComboBox.Size = New System.Drawing.Size(260, 21)
        Me.FirstComboBox.TabIndex = 1
        '
        'PathLabel
        '
        Me.PathLabel.Location = New System.Drawing.Point(360, 12)
        Me.PathLabel.Name = "_lblCaption34"
        Me.PathLabel.Size = New System.Drawing.Size(36, 19)
        Me.PathLabel.TabIndex = 2
        Me.PathLabel.Text = "Ver"
        Me.PathLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FolderPathBox
        '
        Me.FolderPathBox.Location = New System.Drawing.Point(400, 11)
        Me.FolderPathBox.Name = "_txtDstVer"
        Me.FolderPathBox.Size = New System.Drawing.Size(80, 19)
        Me.FolderPathBox.TabIndex = 3
        Me.MainToolTip.SetToolTip(Me.FolderPathBox, "数字のみ")
        '
        'BrowseButton
        '
        Me.BrowseButton.Location = New System.Drawing.Point(490, 8)
        Me.BrowseButton.Name = "_btnIndividualSettings"
        Me.BrowseButton.Size = New System.Drawing.Size(106, 26)
        Me.BrowseButton.TabIndex = 4
        Me.BrowseButton.Text = "世代表示"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'FifthLabel
        '
        Me.FifthLabel.Location = New System.Drawing.Point(94, 36)
        Me.FifthLabel.Name = "_lblCaption4"
        Me.FifthLabel.Size = New System.Drawing.Size(500, 16)
        Me.FifthLabel.TabIndex = 5
        Me.FifthLabel.Text = "一覧から選択するか、新しい相手先名を入力して下さい。"
        '
        'NineteenthLabel
        '
        Me.NineteenthLabel.Location = New System.Drawing.Point(8, 64)
        Me.NineteenthLabel.Name = "_lblCaption18"
        Me.NineteenthLabel.Size = New System.Drawing.Size(80, 19)
        Me.NineteenthLabel.TabIndex = 6
        Me.NineteenthLabel.Text = "暗号方式"
        Me.NineteenthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SecondComboBox
        '
        Me.SecondComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SecondComboBox.FormattingEnabled = True
        Me.SecondComboBox.Items.AddRange(New Object() {"Zip (PW無)", "Zip (PW付)  Win7,8 解凍可", "Zip (AES256bit暗号)", "無限鍵暗号", "２重暗号"})
        Me.SecondComboBox.Location = New System.Drawing.Point(94, 62)
        Me.SecondComboBox.Name = "_cmbCompressMode"
        Me.SecondComboBox.Size = New System.Drawing.Size(260, 21)
        Me.SecondComboBox.TabIndex = 7
        '
        'ThirdLabel
        '
        Me.ThirdLabel.Location = New System.Drawing.Point(8, 98)
        Me.ThirdLabel.Name = "_lblPasswordIndividual"
        Me.ThirdLabel.Size = New System.Drawing.Size(80, 19)
        Me.ThirdLabel.TabIndex = 8
        Me.ThirdLabel.Text = "パスワード１"
        Me.ThirdLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ThirdTextBox
        '
        Me.ThirdTextBox.Location = New System.Drawing.Point(94, 98)
        Me.ThirdTextBox.Name = "_txtPasswordIndividual"
        Me.ThirdTextBox.ReadOnly = True
        Me.ThirdTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ThirdTextBox.Size = New System.Drawing.Size(180, 19)
        Me.ThirdTextBox.TabIndex = 9
        Me.MainToolTip.SetToolTip(Me.ThirdTextBox, "クリックで、パスワード１を設定します。")
        '
        'SecondButton
        '
        Me.SecondButton.Location = New System.Drawing.Point(280, 95)
        Me.SecondButton.Name = "_btnPasswordSetIndividual"
        Me.SecondButton.Size = New System.Drawing.Size(74, 26)
        Me.SecondButton.TabIndex = 10
        Me.SecondButton.Text = "設定"
        Me.SecondButton.UseVisualStyleBackColor = True
        '
        'EighteenthLabel
        '
        Me.EighteenthLabel.Location = New System.Drawing.Point(8, 130)
        Me.EighteenthLabel.Name = "_lblPassword2Individual"
        Me.EighteenthLabel.Size = New System.Drawing.Size(80, 19)
        Me.EighteenthLabel.TabIndex = 11
        Me.EighteenthLabel.Text = "パスワード２"
        Me.EighteenthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SixthTextBox
        '
        Me.SixthTextBox.Location = New System.Drawing.Point(94, 130)
        Me.SixthTextBox.Name = "_txtPassword2Individual"
        Me.SixthTextBox.ReadOnly = True
        Me.SixthTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SixthTextBox.Size = New System.Drawing.Size(180, 19)
        Me.SixthTextBox.TabIndex = 12
        Me.MainToolTip.SetToolTip(Me.SixthTextBox, "ダブルクリックで、パスワード２を設定します。")
        '
        'FifteenthButton
        '
        Me.FifteenthButton.Location = New System.Drawing.Point(280, 127)
        Me.FifteenthButton.Name = "_btnPasswordSet2Individual"
        Me.FifteenthButton.Size = New System.Drawing.Size(74, 26)
        Me.FifteenthButton.TabIndex = 13
        Me.FifteenthButton.Text = "設定"
        Me.FifteenthButton.UseVisualStyleBackColor = True
        '
        'FourthLabel
        '
        Me.FourthLabel.Location = New System.Drawing.Point(364, 98)
        Me.FourthLabel.Name = "_lblCaption5"
        Me.FourthLabel.Size = New System.Drawing.Size(232, 52)
        Me.FourthLabel.TabIndex = 14
        Me.FourthLabel.Text = "パスワードは「設定」ボタン、又は、入力欄のクリックで設定します。"
        '
        'OptionThreeCheck
        '
        Me.OptionThreeCheck.Location = New System.Drawing.Point(94, 166)
        Me.OptionThreeCheck.Name = "_chkDefaultDest"
        Me.OptionThreeCheck.Size = New System.Drawing.Size(220, 20)
        Me.OptionThreeCheck.TabIndex = 15
        Me.OptionThreeCheck.Text = "デフォルト相手先にする"
        Me.OptionThreeCheck.UseVisualStyleBackColor = True
        '
        'OptionFourCheck
        '
        Me.OptionFourCheck.Location = New System.Drawing.Point(320, 166)
        Me.OptionFourCheck.Name = "_chkAskStartPw"
        Me.OptionFourCheck.Size = New System.Drawing.Size(260, 20)
        Me.OptionFourCheck.TabIndex = 16
        Me.OptionFourCheck.Text = "起動時パスワードを確認する"
        Me.OptionFourCheck.UseVisualStyleBackColor = True
        '
        'FourthCheckBox
        '
        Me.FourthCheckBox.Location = New System.Drawing.Point(94, 190)
        Me.FourthCheckBox.Name = "_chkInternalComm"
        Me.FourthCheckBox.Size = New System.Drawing.Size(200, 20)
        Me.FourthCheckBox.TabIndex = 17
        Me.FourthCheckBox.Text = "自社内通信"
        Me.FourthCheckBox.UseVisualStyleBackColor = True
        Me.FourthCheckBox.Visible = False
        '
        'SixthLabel
        '
        Me.SixthLabel.Location = New System.Drawing.Point(94, 220)
        Me.SixthLabel.Name = "_lblCaption6"
        Me.SixthLabel.Size = New System.Drawing.Size(500, 16)
        Me.SixthLabel.TabIndex = 18
        Me.SixthLabel.Text = "※「標準設定」は変更できません。別途、名称を付けて登録して下さい。"
        '
        'SixthButton
        '
        Me.SixthButton.Location = New System.Drawing.Point(8, 306)
        Me.SixthButton.Name = "_btnNewIndividual"
        Me.SixthButton.Size = New System.Drawing.Size(88, 30)
        Me.SixthButton.TabIndex = 19
        Me.SixthButton.Text = "新規"
        Me.SixthButton.UseVisualStyleBackColor = True
        '
        'FifthButton
        '
        Me.FifthButton.Location = New System.Drawing.Point(104, 306)
        Me.FifthButton.Name = "_btnDeleteIndividual"
        Me.FifthButton.Size = New System.Drawing.Size(88, 30)
        Me.FifthButton.TabIndex = 20
        Me.FifthButton.Text = "削除"
        Me.FifthButton.UseVisualStyleBackColor = True
        '
        'FourthButton
        '
        Me.FourthButton.Location = New System.Drawing.Point(508, 306)
        Me.FourthButton.Name = "_btnRegisterIndividual"
        Me.FourthButton.Size = New System.Drawing.Size(88, 30)
        Me.FourthButton.TabIndex = 21
        Me.FourthButton.Text = "登録"
        Me.FourthButton.UseVisualStyleBackColor = True
        '
        'FourthTabPage
        '
        Me.FourthTabPage.Controls.Add(Me.TwentyNinthLabel)
        Me.FourthTabPage.Controls.Add(Me.SeventhTextBox)
        Me.FourthTabPage.Controls.Add(Me.TwentyEighthLabel)
        Me.FourthTabPage.Controls.Add(Me.ThirtySecondLabel)
        Me.FourthTabPage.Controls.Add(Me.EighthTextBox)
        Me.FourthTabPage.Controls.Add(Me.ThirtyFirstLabel)
        Me.FourthTabPage.Controls.Add(Me.ThirtiethLabel)
        Me.FourthTabPage.Controls.Add(Me.SixteenthButton)
        Me.FourthTabPage.Location = New System.Drawing.Point(4, 22)
        Me.FourthTabPage.Name = "_tabPageFour"
        Me.FourthTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.FourthTabPage.Size = New System.Drawing.Size(608, 346)
        Me.FourthTabPage.TabIndex = 2
        Me.FourthTabPage.Text = "ファイル除外指定"
        Me.FourthTabPage.UseVisualStyleBackColor = True
        '
        'TwentyNinthLabel
        '
        Me.TwentyNinthLabel.Location = New System.Drawing.Point(8, 12)
        Me.TwentyNinthLabel.Name = "_lblCaption7"
        Me.TwentyNinthLabel.Size = New System.Drawing.Size(400, 16)
        Me.TwentyNinthLabel.TabIndex = 0
        Me.TwentyNinthLabel.Text = "圧縮しない拡張子"
        '
        'SeventhTextBox
        '
        Me.SeventhTextBox.Location = New System.Drawing.Point(8, 32)
        Me.SeventhTextBox.Name = "_txtNotCompressExtension"
        Me.SeventhTextBox.Size = New System.Drawing.Size(588, 19)
        Me.SeventhTextBox.TabIndex = 1
        '
        'TwentyEighthLabel
        '
        Me.TwentyEighthLabel.Location = New System.Drawing.Point(8, 56)
        Me.TwentyEighthLabel.Name = "_lblCaption17"
        Me.TwentyEighthLabel.Size = New System.Drawing.Size(588, 16)
        Me.TwentyEighthLabel.TabIndex = 2
        Me.TwentyEighthLabel.Text = "例）zip,lzh,jpg （カンマ区切り）"
        '
        'ThirtySecondLabel
        '
        Me.ThirtySecondLabel.Location = New System.Drawing.Point(8, 92)
        Me.ThirtySecondLabel.Name = "_lblCaption22"
        Me.ThirtySecondLabel.Size = New System.Drawing.Size(400, 16)
        Me.ThirtySecondLabel.TabIndex = 3
        Me.ThirtySecondLabel.Text = "圧縮から除外するファイル"
        '
        'EighthTextBox
        '
        Me.EighthTextBox.Location = New System.Drawing.Point(8, 112)
        Me.EighthTextBox.Name = "_txtExclusionMask"
        Me.EighthTextBox.Size = New System.Drawing.Size(588, 19)
        Me.EighthTextBox.TabIndex = 4
        '
        'ThirtyFirstLabel
        '
        Me.ThirtyFirstLabel.Location = New System.Drawing.Point(8, 136)
        Me.ThirtyFirstLabel.Name = "_lblCaption23"
        Me.ThirtyFirstLabel.Size = New System.Drawing.Size(588, 16)
        Me.ThirtyFirstLabel.TabIndex = 5
        Me.ThirtyFirstLabel.Text = "例）Thumbs.db,~$*,*.tmp （カンマ区切り、* ? 使用可）"
        '
        'ThirtiethLabel
        '
        Me.ThirtiethLabel.Location = New System.Drawing.Point(8, 168)
        Me.ThirtiethLabel.Name = "_lblCaption24"
        Me.ThirtiethLabel.Size = New System.Drawing.Size(588, 16)
        Me.ThirtiethLabel.TabIndex = 6
        Me.ThirtiethLabel.Text = "除外したファイルは、圧縮ファイルに含まれません。"
        '
        'SixteenthButton
        '
        Me.SixteenthButton.Location = New System.Drawing.Point(508, 306)
        Me.SixteenthButton.Name = "_btnRegisterFile"
        Me.SixteenthButton.Size = New System.Drawing.Size(88, 30)
        Me.SixteenthButton.TabIndex = 7
        Me.SixteenthButton.Text = "登録"
        Me.SixteenthButton.UseVisualStyleBackColor = True
        '
        'FifthTabPage
        '
        Me.FifthTabPage.Controls.Add(Me.ThirtyNinthLabel)
        Me.FifthTabPage.Controls.Add(Me.SortOrderLabel)
        Me.FifthTabPage.Controls.Add(Me.FirstNameCombo)
        Me.FifthTabPage.Controls.Add(Me.FortyFirstLabel)
        Me.FifthTabPage.Controls.Add(Me.SortOrderCombo)
        Me.FifthTabPage.Controls.Add(Me.FortiethLabel)
        Me.FifthTabPage.Controls.Add(Me.ThirdComboBox)
        Me.FifthTabPage.Controls.Add(Me.PrefixLabel)
        Me.FifthTabPage.Controls.Add(Me.ZipCombo)
        Me.FifthTabPage.Controls.Add(Me.MemoCombo)
        Me.FifthTabPage.Controls.Add(Me.PhoneCombo)
        Me.FifthTabPage.Controls.Add(Me.PrefixCombo)
        Me.FifthTabPage.Controls.Add(Me.FolderLinkLabel)
        Me.FifthTabPage.Controls.Add(Me.SixthCheckBox)
        Me.FifthTabPage.Controls.Add(Me.OptionOneCheck)
        Me.FifthTabPage.Controls.Add(Me.OptionTwoCheck)
        Me.FifthTabPage.Controls.Add(Me.AutoSaveCheck)
        Me.FifthTabPage.Controls.Add(Me.ModifiedDateLabel)
        Me.FifthTabPage.Controls.Add(Me.SecurityModeCombo)
        Me.FifthTabPage.Controls.Add(Me.BackupLabel)
        Me.FifthTabPage.Controls.Add(Me.TemplateCombo)
        Me.FifthTabPage.Controls.Add(Me.ExportLabel)
        Me.FifthTabPage.Controls.Add(Me.ExportModeCombo)
        Me.FifthTabPage.Controls.Add(Me.SizeLabel)
        Me.FifthTabPage.Controls.Add(Me.DefaultPartnerBox)
        Me.FifthTabPage.Controls.Add(Me.NineteenthButton)
        Me.FifthTabPage.Location = New System.Drawing.Point(4, 22)
        Me.FifthTabPage.Name = "_tabPageFive"
        Me.FifthTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.FifthTabPage.Size = New System.Drawing.Size(608, 346)
        Me.FifthTabPage.TabIndex = 3
        Me.FifthTabPage.Text = "動作設定"
        Me.FifthTabPage.UseVisualStyleBackColor = True
        '
        'ThirtyNinthLabel
        '
        Me.ThirtyNinthLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ThirtyNinthLabel.Location = New System.Drawing.Point(8, 10)
        Me.ThirtyNinthLabel.Name = "_lblMenuBarBackColor"
        Me.ThirtyNinthLabel.Size = New System.Drawing.Size(150, 22)
        Me.ThirtyNinthLabel.TabIndex = 0
        Me.ThirtyNinthLabel.Text = "メニューバー 背景色"
        Me.ThirtyNinthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SortOrderLabel
        '
        Me.SortOrderLabel.Location = New System.Drawing.Point(164, 12)
        Me.SortOrderLabel.Name = "_lblCaption28"
        Me.SortOrderLabel.Size = New System.Drawing.Size(16, 19)
        Me.SortOrderLabel.TabIndex = 1
        Me.SortOrderLabel.Text = "R"
        Me.SortOrderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FirstNameCombo
        '
        Me.FirstNameCombo.FormattingEnabled = True
        Me.FirstNameCombo.Items.AddRange(New Object() {"0", "32", "64", "96", "128", "160", "192", "224", "255"})
        Me.FirstNameCombo.Location = New System.Drawing.Point(182, 10)
        Me.FirstNameCombo.Name = "_cmbMenuBarBackColorRed"
        Me.FirstNameCombo.Size = New System.Drawing.Size(60, 21)
        Me.FirstNameCombo.TabIndex = 2
        '
        'FortyFirstLabel
        '
        Me.FortyFirstLabel.Location = New System.Drawing.Point(248, 12)
        Me.FortyFirstLabel.Name = "_lblCaption29"
        Me.FortyFirstLabel.Size = New System.Drawing.Size(16, 19)
        Me.FortyFirstLabel.TabIndex = 3
        Me.FortyFirstLabel.Text = "G"
        Me.FortyFirstLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SortOrderCombo
        '
        Me.SortOrderCombo.FormattingEnabled = True
        Me.SortOrderCombo.Items.AddRange(New Object() {"0", "32", "64", "96", "128", "160", "192", "224", "255"})
        Me.SortOrderCombo.Location = New System.Drawing.Point(266, 10)
        Me.SortOrderCombo.Name = "_cmbMenuBarBackColorGreen"
        Me.SortOrderCombo.Size = New System.Drawing.Size(60, 21)
        Me.SortOrderCombo.TabIndex = 4
        '
        'FortiethLabel
        '
        Me.FortiethLabel.Location = New System.Drawing.Point(332, 12)
        Me.FortiethLabel.Name = "_lblCaption30"
        Me.FortiethLabel.Size = New System.Drawing.Size(16, 19)
        Me.FortiethLabel.TabIndex = 5
        Me.FortiethLabel.Text = "B"
        Me.FortiethLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ThirdComboBox
        '
        Me.ThirdComboBox.FormattingEnabled = True
        Me.ThirdComboBox.Items.AddRange(New Object() {"0", "32", "64", "96", "128", "160", "192", "224", "255"})
        Me.ThirdComboBox.Location = New System.Drawing.Point(350, 10)
        Me.ThirdComboBox.Name = "_cmbMenuBarBackColorBlue"
        Me.ThirdComboBox.Size = New System.Drawing.Size(60, 21)
        Me.ThirdComboBox.TabIndex = 6
        '
        'PrefixLabel
        '
        Me.PrefixLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PrefixLabel.Location = New System.Drawing.Point(8, 38)
        Me.PrefixLabel.Name = "_lblMenuBarForeColor"
        Me.PrefixLabel.Size = New System.Drawing.Size(150, 22)
        Me.PrefixLabel.TabIndex = 7
        Me.PrefixLabel.Text = "メニューバー 文字色"
        Me.PrefixLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ZipCombo
        '
        Me.ZipCombo.FormattingEnabled = True
        Me.ZipCombo.Items.AddRange(New Object() {"0", "32", "64", "96", "128", "160", "192", "224", "255"})
        Me.ZipCombo.Location = New System.Drawing.Point(182, 38)
        Me.ZipCombo.Name = "_cmbMenuBarForeColorRed"
        Me.ZipCombo.Size = New System.Drawing.Size(60, 21)
        Me.ZipCombo.TabIndex = 8
        '
        'MemoCombo
        '
        Me.MemoCombo.FormattingEnabled = True
        Me.MemoCombo.Items.AddRange(New Object() {"0", "32", "64", "96", "128", "160", "192", "224", "255"})
        Me.MemoCombo.Location = New System.Drawing.Point(266, 38)
        Me.MemoCombo.Name = "_cmbMenuBarForeColorGreen"
        Me.MemoCombo.Size = New System.Drawing.Size(60, 21)
        Me.MemoCombo.TabIndex = 9
        '
        'PhoneCombo
        '
        Me.PhoneCombo.FormattingEnabled = True
        Me.PhoneCombo.Items.AddRange(New Object() {"0", "32", "64", "96", "128", "160", "192", "224", "255"})
        Me.PhoneCombo.Location = New System.Drawing.Point(350, 38)
        Me.PhoneCombo.Name = "_cmbMenuBarForeColorBlue"
        Me.PhoneCombo.Size = New System.Drawing.Size(60, 21)
        Me.PhoneCombo.TabIndex = 10
        '
        'PrefixCombo
        '
        Me.PrefixCombo.FormattingEnabled = True
        Me.PrefixCombo.Items.AddRange(New Object() {"緑", "グレー", "青", "深緑", "黄緑", "茶", "紫", "オリーブ", "藍"})
        Me.PrefixCombo.Location = New System.Drawing.Point(426, 10)
        Me.PrefixCombo.Name = "_cmbMenuBarBackColorSelect"
        Me.PrefixCombo.Size = New System.Drawing.Size(170, 21)
        Me.PrefixCombo.TabIndex = 11
        Me.PrefixCombo.Text = "配色パターンを選択"
        Me.MainToolTip.SetToolTip(Me.PrefixCombo, "配色パターン")
        '
        'FolderLinkLabel
        '
        Me.FolderLinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FolderLinkLabel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FolderLinkLabel.ForeColor = System.Drawing.Color.Blue
        Me.FolderLinkLabel.Location = New System.Drawing.Point(426, 40)
        Me.FolderLinkLabel.Name = "_lblColorSample"
        Me.FolderLinkLabel.Size = New System.Drawing.Size(170, 19)
        Me.FolderLinkLabel.TabIndex = 12
        Me.FolderLinkLabel.Text = "色見本（Web）"
        '
        'SixthCheckBox
        '
        Me.SixthCheckBox.Location = New System.Drawing.Point(16, 72)
        Me.SixthCheckBox.Name = "_chkBcodeMenu"
        Me.SixthCheckBox.Size = New System.Drawing.Size(400, 20)
        Me.SixthCheckBox.TabIndex = 13
        Me.SixthCheckBox.Text = "bcode メニューを使用する"
        Me.SixthCheckBox.UseVisualStyleBackColor = True
        '
        'OptionOneCheck
        '
        Me.OptionOneCheck.Location = New System.Drawing.Point(16, 96)
        Me.OptionOneCheck.Name = "_chkZipNoPassword"
        Me.OptionOneCheck.Size = New System.Drawing.Size(400, 20)
        Me.OptionOneCheck.TabIndex = 14
        Me.OptionOneCheck.Text = "相手先に「Zip(PWなし)」を表示する"
        Me.OptionOneCheck.UseVisualStyleBackColor = True
        '
        'OptionTwoCheck
        '
        Me.OptionTwoCheck.Location = New System.Drawing.Point(16, 120)
        Me.OptionTwoCheck.Name = "_chkCompressSelect"
        Me.OptionTwoCheck.Size = New System.Drawing.Size(400, 20)
        Me.OptionTwoCheck.TabIndex = 15
        Me.OptionTwoCheck.Text = "暗号方式に「無限鍵暗号」を表示する"
        Me.OptionTwoCheck.UseVisualStyleBackColor = True
        '
        'AutoSaveCheck
        '
        Me.AutoSaveCheck.Location = New System.Drawing.Point(16, 144)
        Me.AutoSaveCheck.Name = "_chkDoubleCipherCheck"
        Me.AutoSaveCheck.Size = New System.Drawing.Size(500, 20)
        Me.AutoSaveCheck.TabIndex = 16
        Me.AutoSaveCheck.Text = "２重暗号ファイルを DoubleCipher フォルダにコピーする"
        Me.AutoSaveCheck.UseVisualStyleBackColor = True
        '
        'ModifiedDateLabel
        '
        Me.ModifiedDateLabel.Location = New System.Drawing.Point(8, 178)
        Me.ModifiedDateLabel.Name = "_lblCaption33"
        Me.ModifiedDateLabel.Size = New System.Drawing.Size(140, 19)
        Me.ModifiedDateLabel.TabIndex = 17
        Me.ModifiedDateLabel.Text = "進捗バー"
        Me.ModifiedDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SecurityModeCombo
        '
        Me.SecurityModeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SecurityModeCombo.FormattingEnabled = True
        Me.SecurityModeCombo.Items.AddRange(New Object() {"表示しない", "画面の左上に表示", "画面の右上に表示"})
        Me.SecurityModeCombo.Location = New System.Drawing.Point(154, 176)
        Me.SecurityModeCombo.Name = "_cmbBatProcess"
        Me.SecurityModeCombo.Size = New System.Drawing.Size(180, 21)
        Me.SecurityModeCombo.TabIndex = 18
        '
        'BackupLabel
        '
        Me.BackupLabel.Location = New System.Drawing.Point(8, 206)
        Me.BackupLabel.Name = "_lblCaption35"
        Me.BackupLabel.Size = New System.Drawing.Size(140, 19)
        Me.BackupLabel.TabIndex = 19
        Me.BackupLabel.Text = "ファイル名の変更"
        Me.BackupLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TemplateCombo
        '
        Me.TemplateCombo.FormattingEnabled = True
        Me.TemplateCombo.Location = New System.Drawing.Point(154, 204)
        Me.TemplateCombo.Name = "_cmbFileNchange"
        Me.TemplateCombo.Size = New System.Drawing.Size(180, 21)
        Me.TemplateCombo.TabIndex = 20
        '
        'ExportLabel
        '
        Me.ExportLabel.Location = New System.Drawing.Point(8, 234)
        Me.ExportLabel.Name = "_lblCaption36"
        Me.ExportLabel.Size = New System.Drawing.Size(140, 19)
        Me.ExportLabel.TabIndex = 21
        Me.ExportLabel.Text = "Ver の初期値"
        Me.ExportLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ExportModeCombo
        '
        Me.ExportModeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ExportModeCombo.FormattingEnabled = True
        Me.ExportModeCombo.Items.AddRange(New Object() {"年 (yy)", "年月 (yyMM)", "年月日 (yyMMdd)"})
        Me.ExportModeCombo.Location = New System.Drawing.Point(154, 232)
        Me.ExportModeCombo.Name = "_cmbDstVerType"
        Me.ExportModeCombo.Size = New System.Drawing.Size(180, 21)
        Me.ExportModeCombo.TabIndex = 22
        '
        'SizeLabel
        '
        Me.SizeLabel.Location = New System.Drawing.Point(8, 262)
        Me.SizeLabel.Name = "_lblCaption32"
        Me.SizeLabel.Size = New System.Drawing.Size(140, 19)
        Me.SizeLabel.TabIndex = 23
        Me.SizeLabel.Text = "ヘルプ URL"
        Me.SizeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DefaultPartnerBox
        '
        Me.DefaultPartnerBox.Location = New System.Drawing.Point(154, 262)
        Me.DefaultPartnerBox.Name = "_txtHelpUrl"
        Me.DefaultPartnerBox.Size = New System.Drawing.Size(442, 19)
        Me.DefaultPartnerBox.TabIndex = 24
        '
        'NineteenthButton
        '
        Me.NineteenthButton.Location = New System.Drawing.Point(508, 306)
        Me.NineteenthButton.Name = "_btnRegisterActionSettings"
        Me.NineteenthButton.Size = New System.Drawing.Size(88, 30)
        Me.NineteenthButton.TabIndex = 25
        Me.NineteenthButton.Text = "登録"
        Me.NineteenthButton.UseVisualStyleBackColor = True
        '
        'ExtraTab
        '
        Me.ExtraTab.Controls.Add(Me.MainDataGrid)
        Me.ExtraTab.Controls.Add(Me.EleventhButton)
        Me.ExtraTab.Controls.Add(Me.TenthButton)
        Me.ExtraTab.Controls.Add(Me.EighthButton)
        Me.ExtraTab.Controls.Add(Me.NinthButton)
        Me.ExtraTab.Controls.Add(Me.TwelfthButton)
        Me.ExtraTab.Controls.Add(Me.PasswordSetButton)
        Me.ExtraTab.Controls.Add(Me.PasswordClearButton)
        Me.ExtraTab.Controls.Add(Me.PasswordGroup)
        Me.ExtraTab.Controls.Add(Me.ExtraActionButton)
        Me.ExtraTab.Location = New System.Drawing.Point(4, 22)
        Me.ExtraTab.Name = "_tabPageSix"
        Me.ExtraTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ExtraTab.Size = New System.Drawing.Size(608, 346)
        Me.ExtraTab.TabIndex = 4
        Me.ExtraTab.Text = "設定ファイル"
        Me.ExtraTab.UseVisualStyleBackColor = True
        '
        'MainDataGrid
        '
        Me.MainDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MainDataGrid.AllowUserToAddRows = False
        Me.MainDataGrid.Location = New System.Drawing.Point(8, 8)
        Me.MainDataGrid.Name = "_dgvFileList"
        Me.MainDataGrid.RowTemplate.Height = 21
        Me.MainDataGrid.RowHeadersWidth = 24
        Me.MainDataGrid.Size = New System.Drawing.Size(300, 328)
        Me.MainDataGrid.TabIndex = 0
        Me.MainToolTip.SetToolTip(Me.MainDataGrid, "Ck を付けた相手先の設定ファイルを作成します。")
        '
        'EleventhButton
        '
        Me.EleventhButton.Location = New System.Drawing.Point(314, 8)
        Me.EleventhButton.Name = "_btnDgvUp"
        Me.EleventhButton.Size = New System.Drawing.Size(60, 28)
        Me.EleventhButton.TabIndex = 1
        Me.EleventhButton.Text = "▲"
        Me.EleventhButton.UseVisualStyleBackColor = True
        '
        'TenthButton
        '
        Me.TenthButton.Location = New System.Drawing.Point(314, 40)
        Me.TenthButton.Name = "_btnDgvDown"
        Me.TenthButton.Size = New System.Drawing.Size(60, 28)
        Me.TenthButton.TabIndex = 2
        Me.TenthButton.Text = "▼"
        Me.TenthButton.UseVisualStyleBackColor = True
        '
        'EighthButton
        '
        Me.EighthButton.Location = New System.Drawing.Point(314, 276)
        Me.EighthButton.Name = "_btnReadDgv"
        Me.EighthButton.Size = New System.Drawing.Size(60, 28)
        Me.EighthButton.TabIndex = 3
        Me.EighthButton.Text = "再表示"
        Me.EighthButton.UseVisualStyleBackColor = True
        '
        'NinthButton
        '
        Me.NinthButton.Location = New System.Drawing.Point(314, 308)
        Me.NinthButton.Name = "_btnOk"
        Me.NinthButton.Size = New System.Drawing.Size(60, 28)
        Me.NinthButton.TabIndex = 4
        Me.NinthButton.Text = "保存"
        Me.NinthButton.UseVisualStyleBackColor = True
        '
        'TwelfthButton
        '
        Me.TwelfthButton.Location = New System.Drawing.Point(392, 8)
        Me.TwelfthButton.Name = "_btnMakePasswordMigration"
        Me.TwelfthButton.Size = New System.Drawing.Size(204, 28)
        Me.TwelfthButton.TabIndex = 5
        Me.TwelfthButton.Text = "パスワード設定ファイル 作成"
        Me.TwelfthButton.UseVisualStyleBackColor = True
        '
        'PasswordSetButton
        '
        Me.PasswordSetButton.Location = New System.Drawing.Point(392, 40)
        Me.PasswordSetButton.Name = "_btnPwSetMakeOpen"
        Me.PasswordSetButton.Size = New System.Drawing.Size(204, 28)
        Me.PasswordSetButton.TabIndex = 6
        Me.PasswordSetButton.Text = "作成フォルダを開く"
        Me.PasswordSetButton.UseVisualStyleBackColor = True
        '
        'PasswordClearButton
        '
        Me.PasswordClearButton.Location = New System.Drawing.Point(392, 72)
        Me.PasswordClearButton.Name = "_btnPwSetLogOpen"
        Me.PasswordClearButton.Size = New System.Drawing.Size(204, 28)
        Me.PasswordClearButton.TabIndex = 7
        Me.PasswordClearButton.Text = "作成ログフォルダを開く"
        Me.PasswordClearButton.UseVisualStyleBackColor = True
        '
        'PasswordGroup
        '
        Me.PasswordGroup.Controls.Add(Me.ServerLabel)
        Me.PasswordGroup.Controls.Add(Me.ServerBox)
        Me.PasswordGroup.Controls.Add(Me.PortLabel)
        Me.PasswordGroup.Controls.Add(Me.PasswordStatusLabel)
        Me.PasswordGroup.Controls.Add(Me.NoteBox)
        Me.PasswordGroup.Controls.Add(Me.CloseButton)
        Me.PasswordGroup.Location = New System.Drawing.Point(392, 108)
        Me.PasswordGroup.Name = "_grpPasswordFile"
        Me.PasswordGroup.Size = New System.Drawing.Size(204, 110)
        Me.PasswordGroup.TabIndex = 8
        Me.PasswordGroup.Text = "設定ファイルの初期値"
        '
        'ServerLabel
        '
        Me.ServerLabel.Location = New System.Drawing.Point(6, 22)
        Me.ServerLabel.Name = "_lblCaption13"
        Me.ServerLabel.Size = New System.Drawing.Size(100, 19)
        Me.ServerLabel.TabIndex = 0
        Me.ServerLabel.Text = "有効期間"
        Me.ServerLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ServerBox
        '
        Me.ServerBox.Location = New System.Drawing.Point(110, 22)
        Me.ServerBox.Name = "_txtPwFileRange"
        Me.ServerBox.Size = New System.Drawing.Size(50, 19)
        Me.ServerBox.TabIndex = 1
        Me.ServerBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PortLabel
        '
        Me.PortLabel.Location = New System.Drawing.Point(164, 22)
        Me.PortLabel.Name = "_lblCaption11"
        Me.PortLabel.Size = New System.Drawing.Size(30, 19)
        Me.PortLabel.TabIndex = 2
        Me.PortLabel.Text = "日"
        Me.PortLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PasswordStatusLabel
        '
        Me.PasswordStatusLabel.Location = New System.Drawing.Point(6, 48)
        Me.PasswordStatusLabel.Name = "_lblCaption14"
        Me.PasswordStatusLabel.Size = New System.Drawing.Size(100, 19)
        Me.PasswordStatusLabel.TabIndex = 3
        Me.PasswordStatusLabel.Text = "パスワード桁数"
        Me.PasswordStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NoteBox
        '
        Me.NoteBox.Location = New System.Drawing.Point(110, 48)
        Me.NoteBox.Name = "_txtPwFileDigits"
        Me.NoteBox.Size = New System.Drawing.Size(50, 19)
        Me.NoteBox.TabIndex = 4
        Me.NoteBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(110, 74)
        Me.CloseButton.Name = "_btnRegisterSettingsFile"
        Me.CloseButton.Size = New System.Drawing.Size(84, 28)
        Me.CloseButton.TabIndex = 5
        Me.CloseButton.Text = "登録"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'ExtraActionButton
        '
        Me.ExtraActionButton.Location = New System.Drawing.Point(392, 228)
        Me.ExtraActionButton.Name = "_btnInternetAuth"
        Me.ExtraActionButton.Size = New System.Drawing.Size(204, 28)
        Me.ExtraActionButton.TabIndex = 9
        Me.ExtraActionButton.Text = "インターネット認証 設定"
        Me.ExtraActionButton.UseVisualStyleBackColor = True
        '
        'ThirdTabPage
        '
        Me.ThirdTabPage.Controls.Add(Me.TwelfthLabel)
        Me.ThirdTabPage.Controls.Add(Me.TenthLabel)
        Me.ThirdTabPage.Controls.Add(Me.NinthLabel)
        Me.ThirdTabPage.Controls.Add(Me.ThirteenthLabel)
        Me.ThirdTabPage.Controls.Add(Me.EleventhLabel)
        Me.ThirdTabPage.Controls.Add(Me.FifteenthLabel)
        Me.ThirdTabPage.Controls.Add(Me.FourteenthLabel)
        Me.ThirdTabPage.Controls.Add(Me.FrameworkLabel)
        Me.ThirdTabPage.Controls.Add(Me.RuntimeVersionLabel)
        Me.ThirdTabPage.Controls.Add(Me.AssemblyLabel)
        Me.ThirdTabPage.Controls.Add(Me.SystemVersionLabel)
        Me.ThirdTabPage.Controls.Add(Me.TwentiethLabel)
        Me.ThirdTabPage.Controls.Add(Me.TwentyFirstLabel)
        Me.ThirdTabPage.Controls.Add(Me.TwentySecondLabel)
        Me.ThirdTabPage.Controls.Add(Me.TwentyThirdLabel)
        Me.ThirdTabPage.Controls.Add(Me.TwentySixthLabel)
        Me.ThirdTabPage.Controls.Add(Me.TwentySeventhLabel)
        Me.ThirdTabPage.Controls.Add(Me.TwentyFourthLabel)
        Me.ThirdTabPage.Controls.Add(Me.TwentyFifthLabel)
        Me.ThirdTabPage.Controls.Add(Me.ThirtySixthLabel)
        Me.ThirdTabPage.Controls.Add(Me.ThirtyFifthLabel)
        Me.ThirdTabPage.Controls.Add(Me.ThirtyFourthLabel)
        Me.ThirdTabPage.Controls.Add(Me.ThirtyThirdLabel)
        Me.ThirdTabPage.Controls.Add(Me.ThirtySeventhLabel)
        Me.ThirdTabPage.Controls.Add(Me.ThirtyEighthLabel)
        Me.ThirdTabPage.Controls.Add(Me.SeventeenthButton)
        Me.ThirdTabPage.Controls.Add(Me.EighthLabel)
        Me.ThirdTabPage.Controls.Add(Me.LicenseLinkLabelAlt)
        Me.ThirdTabPage.Controls.Add(Me.SeventhButton)
        Me.ThirdTabPage.Controls.Add(Me.EighteenthButton)
        Me.ThirdTabPage.Controls.Add(Me.FolderOpenButton)
        Me.ThirdTabPage.Controls.Add(Me.ResetButton)
        Me.ThirdTabPage.Location = New System.Drawing.Point(4, 22)
        Me.ThirdTabPage.Name = "_tabPageOther"
        Me.ThirdTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.ThirdTabPage.Size = New System.Drawing.Size(608, 346)
        Me.ThirdTabPage.TabIndex = 5
        Me.ThirdTabPage.Text = "バージョン情報"
        Me.ThirdTabPage.UseVisualStyleBackColor = True
        '
        'TwelfthLabel
        '
        Me.TwelfthLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TwelfthLabel.Location = New System.Drawing.Point(8, 8)
        Me.TwelfthLabel.Name = "_lblCaption10"
        Me.TwelfthLabel.Size = New System.Drawing.Size(400, 24)
        Me.TwelfthLabel.TabIndex = 0
        Me.TwelfthLabel.Text = "Fcode 無限鍵暗号"
        '
        'TenthLabel
        '
        Me.TenthLabel.Location = New System.Drawing.Point(8, 40)
        Me.TenthLabel.Name = "_lblCaption8"
        Me.TenthLabel.Size = New System.Drawing.Size(116, 19)
        Me.TenthLabel.TabIndex = 1
        Me.TenthLabel.Text = "バージョン"
        Me.TenthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NinthLabel
        '
        Me.NinthLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NinthLabel.Location = New System.Drawing.Point(128, 40)
        Me.NinthLabel.Name = "_lblVersion"
        Me.NinthLabel.Size = New System.Drawing.Size(250, 19)
        Me.NinthLabel.TabIndex = 2
        Me.NinthLabel.Text = ""
        Me.NinthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ThirteenthLabel
        '
        Me.ThirteenthLabel.Location = New System.Drawing.Point(8, 64)
        Me.ThirteenthLabel.Name = "_lblCaption9"
        Me.ThirteenthLabel.Size = New System.Drawing.Size(116, 19)
        Me.ThirteenthLabel.TabIndex = 3
        Me.ThirteenthLabel.Text = "更新日時"
        Me.ThirteenthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EleventhLabel
        '
        Me.EleventhLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EleventhLabel.Location = New System.Drawing.Point(128, 64)
        Me.EleventhLabel.Name = "_lblCreatedDate"
        Me.EleventhLabel.Size = New System.Drawing.Size(250, 19)
        Me.EleventhLabel.TabIndex = 4
        Me.EleventhLabel.Text = ""
        Me.EleventhLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FifteenthLabel
        '
        Me.FifteenthLabel.Location = New System.Drawing.Point(8, 88)
        Me.FifteenthLabel.Name = "_lblCaption12"
        Me.FifteenthLabel.Size = New System.Drawing.Size(116, 19)
        Me.FifteenthLabel.TabIndex = 5
        Me.FifteenthLabel.Text = "プログラム"
        Me.FifteenthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FourteenthLabel
        '
        Me.FourteenthLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FourteenthLabel.Location = New System.Drawing.Point(128, 88)
        Me.FourteenthLabel.Name = "_lblExeName"
        Me.FourteenthLabel.Size = New System.Drawing.Size(468, 19)
        Me.FourteenthLabel.TabIndex = 6
        Me.FourteenthLabel.Text = ""
        Me.FourteenthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrameworkLabel
        '
        Me.FrameworkLabel.Location = New System.Drawing.Point(8, 112)
        Me.FrameworkLabel.Name = "_lblCaption26"
        Me.FrameworkLabel.Size = New System.Drawing.Size(116, 19)
        Me.FrameworkLabel.TabIndex = 7
        Me.FrameworkLabel.Text = "ビルド .NET"
        Me.FrameworkLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RuntimeVersionLabel
        '
        Me.RuntimeVersionLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RuntimeVersionLabel.Location = New System.Drawing.Point(128, 112)
        Me.RuntimeVersionLabel.Name = "_lblBuildFramework"
        Me.RuntimeVersionLabel.Size = New System.Drawing.Size(250, 19)
        Me.RuntimeVersionLabel.TabIndex = 8
        Me.RuntimeVersionLabel.Text = ""
        Me.RuntimeVersionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AssemblyLabel
        '
        Me.AssemblyLabel.Location = New System.Drawing.Point(8, 136)
        Me.AssemblyLabel.Name = "_lblCaption31"
        Me.AssemblyLabel.Size = New System.Drawing.Size(116, 19)
        Me.AssemblyLabel.TabIndex = 9
        Me.AssemblyLabel.Text = "実行 .NET"
        Me.AssemblyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SystemVersionLabel
        '
        Me.SystemVersionLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SystemVersionLabel.Location = New System.Drawing.Point(128, 136)
        Me.SystemVersionLabel.Name = "_lblMachineFramework"
        Me.SystemVersionLabel.Size = New System.Drawing.Size(250, 19)
        Me.SystemVersionLabel.TabIndex = 10
        Me.SystemVersionLabel.Text = ""
        Me.SystemVersionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TwentiethLabel
        '
        Me.TwentiethLabel.Location = New System.Drawing.Point(8, 160)
        Me.TwentiethLabel.Name = "_lblCaption2"
        Me.TwentiethLabel.Size = New System.Drawing.Size(116, 19)
        Me.TwentiethLabel.TabIndex = 11
        Me.TwentiethLabel.Text = "暗号エンジン"
        Me.TwentiethLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TwentyFirstLabel
        '
        Me.TwentyFirstLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TwentyFirstLabel.Location = New System.Drawing.Point(128, 160)
        Me.TwentyFirstLabel.Name = "_lblFxCompany"
        Me.TwentyFirstLabel.Size = New System.Drawing.Size(250, 19)
        Me.TwentyFirstLabel.TabIndex = 12
        Me.TwentyFirstLabel.Text = ""
        Me.TwentyFirstLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TwentySecondLabel
        '
        Me.TwentySecondLabel.Location = New System.Drawing.Point(8, 184)
        Me.TwentySecondLabel.Name = "_lblCaption19"
        Me.TwentySecondLabel.Size = New System.Drawing.Size(116, 19)
        Me.TwentySecondLabel.TabIndex = 13
        Me.TwentySecondLabel.Text = "鍵長"
        Me.TwentySecondLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TwentyThirdLabel
        '
        Me.TwentyThirdLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TwentyThirdLabel.Location = New System.Drawing.Point(128, 184)
        Me.TwentyThirdLabel.Name = "_lblUnlimitedKeyLength"
        Me.TwentyThirdLabel.Size = New System.Drawing.Size(120, 19)
        Me.TwentyThirdLabel.TabIndex = 14
        Me.TwentyThirdLabel.Text = ""
        Me.TwentyThirdLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TwentySixthLabel
        '
        Me.TwentySixthLabel.Location = New System.Drawing.Point(8, 208)
        Me.TwentySixthLabel.Name = "_lblCaption21"
        Me.TwentySixthLabel.Size = New System.Drawing.Size(116, 19)
        Me.TwentySixthLabel.TabIndex = 15
        Me.TwentySixthLabel.Text = "ランク"
        Me.TwentySixthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TwentySeventhLabel
        '
        Me.TwentySeventhLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TwentySeventhLabel.Location = New System.Drawing.Point(128, 208)
        Me.TwentySeventhLabel.Name = "_lblRank"
        Me.TwentySeventhLabel.Size = New System.Drawing.Size(120, 19)
        Me.TwentySeventhLabel.TabIndex = 16
        Me.TwentySeventhLabel.Text = ""
        Me.TwentySeventhLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TwentyFourthLabel
        '
        Me.TwentyFourthLabel.Location = New System.Drawing.Point(8, 232)
        Me.TwentyFourthLabel.Name = "_lblCaption20"
        Me.TwentyFourthLabel.Size = New System.Drawing.Size(116, 19)
        Me.TwentyFourthLabel.TabIndex = 17
        Me.TwentyFourthLabel.Text = "ライセンス"
        Me.TwentyFourthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TwentyFifthLabel
        '
        Me.TwentyFifthLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TwentyFifthLabel.Location = New System.Drawing.Point(128, 232)
        Me.TwentyFifthLabel.Name = "_lblUnlockKey"
        Me.TwentyFifthLabel.Size = New System.Drawing.Size(300, 19)
        Me.TwentyFifthLabel.TabIndex = 18
        Me.TwentyFifthLabel.Text = ""
        Me.TwentyFifthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ThirtySixthLabel
        '
        Me.ThirtySixthLabel.Location = New System.Drawing.Point(8, 256)
        Me.ThirtySixthLabel.Name = "_lblCaption27"
        Me.ThirtySixthLabel.Size = New System.Drawing.Size(116, 19)
        Me.ThirtySixthLabel.TabIndex = 19
        Me.ThirtySixthLabel.Text = "シリアル番号"
        Me.ThirtySixthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ThirtyFifthLabel
        '
        Me.ThirtyFifthLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ThirtyFifthLabel.Location = New System.Drawing.Point(128, 256)
        Me.ThirtyFifthLabel.Name = "_lblSerialNumber"
        Me.ThirtyFifthLabel.Size = New System.Drawing.Size(120, 19)
        Me.ThirtyFifthLabel.TabIndex = 20
        Me.ThirtyFifthLabel.Text = ""
        Me.ThirtyFifthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ThirtyFourthLabel
        '
        Me.ThirtyFourthLabel.Location = New System.Drawing.Point(250, 208)
        Me.ThirtyFourthLabel.Name = "_lblCaption25"
        Me.ThirtyFourthLabel.Size = New System.Drawing.Size(80, 19)
        Me.ThirtyFourthLabel.TabIndex = 21
        Me.ThirtyFourthLabel.Text = "改版"
        Me.ThirtyFourthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ThirtyThirdLabel
        '
        Me.ThirtyThirdLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ThirtyThirdLabel.Location = New System.Drawing.Point(336, 208)
        Me.ThirtyThirdLabel.Name = "_lblKaihen"
        Me.ThirtyThirdLabel.Size = New System.Drawing.Size(120, 19)
        Me.ThirtyThirdLabel.TabIndex = 22
        Me.ThirtyThirdLabel.Text = ""
        Me.ThirtyThirdLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ThirtySeventhLabel
        '
        Me.ThirtySeventhLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ThirtySeventhLabel.Location = New System.Drawing.Point(256, 256)
        Me.ThirtySeventhLabel.Name = "_lblParametersFs"
        Me.ThirtySeventhLabel.Size = New System.Drawing.Size(164, 19)
        Me.ThirtySeventhLabel.TabIndex = 23
        Me.ThirtySeventhLabel.Text = ""
        Me.ThirtySeventhLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ThirtyEighthLabel
        '
        Me.ThirtyEighthLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ThirtyEighthLabel.Location = New System.Drawing.Point(426, 256)
        Me.ThirtyEighthLabel.Name = "_lblParametersYm"
        Me.ThirtyEighthLabel.Size = New System.Drawing.Size(170, 19)
        Me.ThirtyEighthLabel.TabIndex = 24
        Me.ThirtyEighthLabel.Text = ""
        Me.ThirtyEighthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SeventeenthButton
        '
        Me.SeventeenthButton.Location = New System.Drawing.Point(432, 228)
        Me.SeventeenthButton.Name = "_btnUnlockKeyRegister"
        Me.SeventeenthButton.Size = New System.Drawing.Size(164, 26)
        Me.SeventeenthButton.TabIndex = 25
        Me.SeventeenthButton.Text = "解除キー登録"
        Me.SeventeenthButton.UseVisualStyleBackColor = True
        '
        'EighthLabel
        '
        Me.EighthLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EighthLabel.Location = New System.Drawing.Point(8, 280)
        Me.EighthLabel.Name = "_lblDotNetZip"
        Me.EighthLabel.Size = New System.Drawing.Size(190, 19)
        Me.EighthLabel.TabIndex = 26
        Me.EighthLabel.Text = "DotNetZip を使用しています。"
        Me.EighthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LicenseLinkLabelAlt
        '
        Me.LicenseLinkLabelAlt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LicenseLinkLabelAlt.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LicenseLinkLabelAlt.ForeColor = System.Drawing.Color.Blue
        Me.LicenseLinkLabelAlt.Location = New System.Drawing.Point(200, 280)
        Me.LicenseLinkLabelAlt.Name = "LicenseLinkLabelAlt"
        Me.LicenseLinkLabelAlt.Size = New System.Drawing.Size(200, 19)
        Me.LicenseLinkLabelAlt.TabIndex = 27
        Me.LicenseLinkLabelAlt.Text = "DotNetZip ライセンス"
        Me.LicenseLinkLabelAlt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SeventhButton
        '
        Me.SeventhButton.Location = New System.Drawing.Point(8, 308)
        Me.SeventhButton.Name = "_btnOpenHomePage"
        Me.SeventhButton.Size = New System.Drawing.Size(110, 28)
        Me.SeventhButton.TabIndex = 28
        Me.SeventhButton.Text = "ホームページ"
        Me.SeventhButton.UseVisualStyleBackColor = True
        '
        'EighteenthButton
        '
        Me.EighteenthButton.Location = New System.Drawing.Point(124, 308)
        Me.EighteenthButton.Name = "_btnMirozaUrl"
        Me.EighteenthButton.Size = New System.Drawing.Size(110, 28)
        Me.EighteenthButton.TabIndex = 29
        Me.EighteenthButton.Text = "サポート"
        Me.EighteenthButton.UseVisualStyleBackColor = True
        '
        'FolderOpenButton
        '
        Me.FolderOpenButton.Location = New System.Drawing.Point(240, 308)
        Me.FolderOpenButton.Name = "_btnProxySettings"
        Me.FolderOpenButton.Size = New System.Drawing.Size(170, 28)
        Me.FolderOpenButton.TabIndex = 30
        Me.FolderOpenButton.Text = "ヘルプ・プロキシ 設定"
        Me.FolderOpenButton.UseVisualStyleBackColor = True
        '
        'ResetButton
        '
        Me.ResetButton.Location = New System.Drawing.Point(486, 308)
        Me.ResetButton.Name = "_btnReset"
        Me.ResetButton.Size = New System.Drawing.Size(110, 28)
        Me.ResetButton.TabIndex = 31
        Me.ResetButton.Text = "設定リセット"
        Me.ResetButton.UseVisualStyleBackColor = True
        '
        'FirstButton
        '
        Me.FirstButton.Location = New System.Drawing.Point(540, 406)
        Me.FirstButton.Name = "_btnExit"
        Me.FirstButton.Size = New System.Drawing.Size(80, 28)
        Me.FirstButton.TabIndex = 2
        Me.FirstButton.Text = "閉じる"
        Me.FirstButton.UseVisualStyleBackColor = True
        '
        'FirstLabel
        '
        Me.FirstLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FirstLabel.ForeColor = System.Drawing.Color.Blue
        Me.FirstLabel.Location = New System.Drawing.Point(4, 406)
        Me.FirstLabel.Name = "_lblStatusBar"
        Me.FirstLabel.Size = New System.Drawing.Size(530, 28)
        Me.FirstLabel.TabIndex = 3
        Me.FirstLabel.Text = ""
        Me.FirstLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusTimer
        '
        Me.StatusTimer.Interval = 100
        '
        'SettingsForm
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 440)
        Me.Controls.Add(Me.MainMenu)
        Me.Controls.Add(Me.MainTabControl)
        Me.Controls.Add(Me.FirstButton)
        Me.Controls.Add(Me.FirstLabel)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MainMenu
        Me.MaximizeBox = False
        Me.Name = "SettingsForm"
        Me.Text = "詳細設定"
        Me.MainTabControl.ResumeLayout(False)
        Me.FirstTabPage.ResumeLayout(False)
        Me.FirstTabPage.PerformLayout()
        Me.FirstGroupBox.ResumeLayout(False)
        Me.FirstGroupBox.PerformLayout()
        Me.SecondGroupBox.ResumeLayout(False)
        Me.SecondGroupBox.PerformLayout()
        Me.SecondTabPage.ResumeLayout(False)
        Me.SecondTabPage.PerformLayout()
        Me.FourthTabPage.ResumeLayout(False)
        Me.FourthTabPage.PerformLayout()
        Me.FifthTabPage.ResumeLayout(False)
        Me.FifthTabPage.PerformLayout()
        Me.ExtraTab.ResumeLayout(False)
        Me.ExtraTab.PerformLayout()
        Me.PasswordGroup.ResumeLayout(False)
        Me.PasswordGroup.PerformLayout()
        Me.ThirdTabPage.ResumeLayout(False)
        Me.ThirdTabPage.PerformLayout()
        CType(Me.MainDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public CloseAfterSave As Integer = 0
    Public LastDestination As String = ""

    Private Const StepNone As Integer = 0
    Private Const StepSelect As Integer = 1
    Private Const StepRun As Integer = 2
    Private Const StepDone As Integer = 3
    Private Const StepCancel As Integer = 4

    Private Const DragDropPrompt As String = "フォルダをドラッグドロップして下さい"
    Private Const HardwareChangeNotice As String = "----------------------------------------" & vbCrLf & _
        "【重要】パソコンのハード構成を大きく変更すると、復号出来なくなる可能性があります。" & vbCrLf & _
        "        印刷するなりして、大切に保管して下さい。" & vbCrLf & _
        vbCrLf & _
        "注意）このファイルは、数日後には削除されます。" & vbCrLf & _
        vbCrLf & _
        "相手先、又は、社内に配布する場合は、" & vbCrLf & _
        "パスワ－ド設定ファイルを作成すると便利です。" & vbCrLf & _
        "詳細は、「パスワ－ド設定ファイルの作成と配布」を参照下さい。"

    Private Const ResultSuccess As Integer = 0
    Private Const ResultFailure As Integer = 1

    Private _fileNameFormatter As New AppUtilities()
    Private _fileWriter As New FileManager()
    Private _firstPassword As String = ""
    Private _pendingPassword As String = ""
    Private _colorsReady As Boolean = False
    Private _currentDestination As AppSettings.CodeEntry = Nothing
    Private _defaultDestination As AppSettings.CodeEntry = Nothing

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
