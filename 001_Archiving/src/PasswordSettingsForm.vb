''' <summary>
''' Dialog that gathers the settings for a password file (password, effective days, operation mode,
''' partner, help URL, file name, user name and release key) and hands them back through its public
''' fields. The caller fills OperationMode and PartnerNames before showing it, and the Load handler
''' turns these into control states. OK copies the controls back into the fields, sets ExitCode to 1
''' and closes. Any close with ExitCode 0, by Cancel or the window's close box, resets most returned
''' fields, so the caller should check ExitCode before reading them.
''' </summary>
Public Class PasswordSettingsForm
  'Forms から、変更された設定を戻す変数
  Public Sub New()

    ' この呼び出しは、Windows フォーム デザイナで必要です。
    InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。
    AddHandler OkButton.Click, AddressOf BtnOK_Click
  End Sub

  ''' <summary>フォームに表示する設定値</summary>
  Public Password As String = ""
  Public EffectiveDays As Integer = AppSettings.ActiveOptions.DisplayColumns
  ''' <summary>
  ''' Mode code set by the caller and returned on OK: 0 delete, 1 set or update, 2 dummy, matching
  ''' ckDel, ckAdd and ckDummy.
  ''' </summary>
  Public OperationMode As Integer = 1
  Public IndividualSetting As String = ""
  Public HelpUrl As String = ""
  Public FileName As String = ""
  Public FileCount As Integer = 1
  Public UserName As String = ""
  Public ReleaseKey As String = ""
  Public FixFileName As Boolean = False
  Public ExitCode As Integer = 0
  ''' <summary>
  ''' Each name becomes a partner choice in the combo box, and all of them are listed in the status
  ''' bar.
  ''' </summary>
  Public PartnerNames() As String = New String() {}

  '動作指定1戻り値を取得する
  Const ckDel As Integer = 0
  Const ckAdd As Integer = 1
  Const ckDummy As Integer = 2
  ''' <summary>
  ''' Extra combo entry meaning no individual partner; choosing it returns IndividualSetting as "".
  ''' </summary>
  Const BtnKey_デフォルトと現在のパスワード取得 As String = "設定しない"
  Dim Factry As New AppUtilities   '共通関数

  ''' <summary>
  ''' Holds the registry flag that decides whether the release key inputs are shown.
  ''' </summary>
  Dim keep_Secret As String = ""

  Private Sub Frm_AskPwSetingFile_Load(ByVal sender As Object, _
                                             ByVal e As EventArgs) Handles Me.Load

    Dim dirNamesx As String = ""      '相手先一覧

    Dim ws As Integer
    Dim hs As Integer
    Dim i As Integer
    ws = System.Windows.Forms.SystemInformation.WorkingArea.Width
    hs = System.Windows.Forms.SystemInformation.WorkingArea.Height

    With Me
      ' Integer division centres the form in the working area: a 1920x1040 area and a 400x300 form
      ' give (760, 370).
      .Location = New Point((ws - Me.Width) \ 2, (hs - Me.Height) \ 2)

      Call txtCtl初期化()

      '表示
      IndividualSettingComboBox.Items.Clear()
      ' With an empty PartnerNames only the sentinel entry is added, and the status bar reads
      ' "相手先= ".
      For i = 0 To PartnerNames.Length - 1
        IndividualSettingComboBox.Items.Add(PartnerNames(i))
        dirNamesx = dirNamesx & PartnerNames(i) & ",   "
      Next
      IndividualSettingComboBox.Items.Add(BtnKey_デフォルトと現在のパスワード取得)
      IndividualSettingComboBox.Text = BtnKey_デフォルトと現在のパスワード取得
      ' Mode codes and list positions differ: mode 0 selects item 1, mode 1 item 0, mode 2 item 2,
      ' and an unknown mode falls back to item 0.
      Select Case OperationMode
        Case ckDel
          OperationComboBox.SelectedIndex = 1     '削除
        Case ckAdd
          OperationComboBox.SelectedIndex = 0     '設定、更新
        Case ckDummy
          OperationComboBox.SelectedIndex = 2     'ダミー
        Case Else
          OperationComboBox.SelectedIndex = 0     '設定、更新
      End Select

      FileNameBaseTextBox.Text = "FcodeSet_"
      ' FileName is later returned as this base plus the timestamp, for example "FcodeSet_"
      ' followed by the stamp.
      FileNameTextBox.Text = Factry.NowStampCompact()
      FileCountTextBox.Text = "1"                           'ファイル作成数
      ' The box is disabled, so FileCount is returned as 1 unless code elsewhere changes it.
      FileCountTextBox.Enabled = False
      PasswordDigitsComboBox.Text = AppSettings.ActiveOptions.RetryCount.ToString

      StatusBarLabel.Text = "相手先= " & dirNamesx

      '表示
      PasswordTextBox.Text = PasswordFileTransfer.GenerateRandomPassword(AppSettings.ActiveOptions.RetryCount, 0) '実行時点での文字数でパスワードを新たに作成し表示

      '色指定
      Call p_ＡＩ_ctlへ色情報を設定する(AppSettings.HeaderBackColor, _
                                     AppSettings.HeaderForeColor)


      ' The release key group is visible only when this setting, once trimmed, is exactly "1".
      keep_Secret = CStr(AppStartup.Registry.ReadSetting("Fcode", "maintenance", "maintenance", "Releasekey", ""))

      If (keep_Secret.Trim = "1") Then
        ReleaseKeyGroup.Visible = True

      Else
        ReleaseKeyGroup.Visible = False

      End If

    End With    'Me

  End Sub

  Private Sub Frm_AskPwSetingFile_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    ' Cancel has already cleared the fields, so this clearing matters mainly when the window's
    ' close box is used.
    If ExitCode = 0 Then Call p_gChange設定項目クリア()
  End Sub

  ''' <summary>
  ''' The call passes the header back colour as pForeColor, so the Help item's text starts in
  ''' HeaderBackColor and the menu background in HeaderForeColor.
  ''' </summary>
  Private Sub p_ＡＩ_ctlへ色情報を設定する(ByRef pForeColor As System.Drawing.Color, _
                                        ByRef pBackColor As System.Drawing.Color)
    HelpMenuItem.ForeColor = pForeColor
    MainMenu.BackColor = pBackColor

  End Sub

  Private Sub Mouse_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpMenuItem.MouseEnter
    Dim objMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem) 'sender toolstripmenuitem へキャスト

    ' Hovering swaps to header fore/back colours, and leaving restores the swapped scheme set at
    ' load.
    objMenu.ForeColor = AppSettings.HeaderForeColor
    objMenu.BackColor = AppSettings.HeaderBackColor
  End Sub

  Private Sub Mouse_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpMenuItem.MouseLeave
    Dim objMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem) 'sender toolstripmenuitem へキャスト

    objMenu.ForeColor = AppSettings.HeaderBackColor
    objMenu.BackColor = AppSettings.HeaderForeColor
  End Sub



  ''' <summary>
  ''' Keyed by mode code, not by list position; codes outside 0 to 2 give "".
  ''' </summary>
  Private Function p_gChange文字列(ByVal pnpx As Integer) As String

    Select Case pnpx
      Case 0
        Return "削除"
      Case 1
        Return "設定、更新"
      Case 2
        Return "ダミー(何もしない)"
      Case Else
        Return ""
    End Select

  End Function

  Private Sub Btn自動作成_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoCreateButton.Click
    ' Val reads the leading number, so "8" gives 8 and "12x" gives 12; text with no leading digits
    ' gives 0.
    PasswordTextBox.Text = PasswordFileTransfer.GenerateRandomPassword(CInt(Val(PasswordDigitsComboBox.Text)), 0)
  End Sub


  Private Sub p_設定項目へ実行値を返する()


    Password = PasswordTextBox.Text.Trim
    ' Val stops at the first non-numeric character, so "30日" returns 30.
    EffectiveDays = CInt(Val(EffectiveDateComboBox.Text.Trim))
    FileName = FileNameBaseTextBox.Text.Trim & FileNameTextBox.Text.Trim
    FileCount = CInt(Val(FileCountTextBox.Text))


    ' Inverse of the Load mapping: item 1 gives mode 0, item 0 gives mode 1, and any other index,
    ' including -1, gives the dummy mode 2.
    Select Case OperationComboBox.SelectedIndex
      Case 1 '削除
        OperationMode = ckDel
      Case 0 '設定、更新
        OperationMode = ckAdd
      Case 2 'ダミー
        OperationMode = ckDummy
      Case Else
        OperationMode = ckDummy
    End Select

    If IndividualSettingComboBox.Text.Trim = BtnKey_デフォルトと現在のパスワード取得 Then
      IndividualSetting = ""
    Else
      IndividualSetting = IndividualSettingComboBox.Text.Trim

    End If

    ' The URL is returned only when the check box is ticked, even if the text box holds text.
    If HelpUrlCheckBox.Checked = True Then
      HelpUrl = HelpUrlTextBox.Text.Trim


    Else
      HelpUrl = ""

    End If

    UserName = NameTextBox.Text.Trim
    ' The four parts are trimmed and joined, then the result goes through RemoveSpaces below.
    ReleaseKey = ReleaseKeyTextBox1.Text.Trim & ReleaseKeyTextBox2.Text.Trim & ReleaseKeyTextBox3.Text.Trim & ReleaseKeyTextBox4.Text.Trim

    FixFileName = FixFileNameCheckBox.Checked

    '解除キーをセットする。
    ReleaseKey = Factry.RemoveSpaces(ReleaseKey)
  End Sub
  ''' <summary>
  ''' OperationMode, FileName, FileCount and PartnerNames are left untouched by this reset.
  ''' </summary>
  Private Sub p_gChange設定項目クリア()

    Password = ""
    EffectiveDays = AppSettings.ActiveOptions.DisplayColumns
    IndividualSetting = ""
    HelpUrl = ""
    UserName = ""
    ReleaseKey = ""
    FixFileName = False
    ExitCode = 0

  End Sub

  Private Sub txtCtl初期化()
    PasswordTextBox.Text = ""
    EffectiveDateComboBox.Text = AppSettings.ActiveOptions.DisplayColumns.ToString
    IndividualSettingComboBox.Text = ""
    HelpUrlCheckBox.Checked = False
    HelpUrlTextBox.Text = ""
    NameTextBox.Text = ""
    ReleaseKeyTextBox1.Text = ""
    ReleaseKeyTextBox2.Text = ""
    ReleaseKeyTextBox3.Text = ""
    ReleaseKeyTextBox4.Text = ""
    FixFileNameCheckBox.Checked = False
    StatusBarLabel.Text = ""
  End Sub

  Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Call p_設定項目へ実行値を返する()
    ' A nonzero ExitCode keeps the returned values when the form closes.
    ExitCode = 1
    Me.Close()
  End Sub

  Private Sub btnキャンセル_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
    Call p_gChange設定項目クリア()
    ExitCode = 0
    Me.Close()
  End Sub

  Private Sub TSMインターネット認証設定_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InternetAuthMenuItem.Click
    ' Opened modally, so this form waits until the editor closes, then releases it.
    Dim FcodeEditor As New SetPwMaintenanceForm
    FcodeEditor.ShowDialog()
    FcodeEditor.Dispose()
  End Sub

  Private Sub TSMHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpMenuItem.Click
    StatusBarLabel.Text = "インターネットヘルプ 表示中。。"

    Dim wk As HelpIndex = AppStartup.ActiveSession
    Dim ret As Integer
    Dim rs As System.Windows.Forms.Label = Nothing
    Dim wksql As Object = Nothing

    ' The return value is not used; the status text shows only while DisplayHelp runs.
    ret = wk.DisplayHelp("SettingFile", rs, wksql)

    StatusBarLabel.Text = ""

  End Sub

End Class
