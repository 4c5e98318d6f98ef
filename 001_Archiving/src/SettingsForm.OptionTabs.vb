' Event handlers for the settings window's option tabs read controls, write into
' AppSettings.ActiveOptions and persist with SaveOptions, or launch a folder, file, web page or
' help topic. The settings-file export, the two password-set folder buttons and the full settings
' report each pass through VerifyPassword before doing their work, and that check gates a password
' dialog behind an attempt limiter. Menu-bar colours flow from six combo boxes through
' ClampColorValue into a live preview. They are only written to the options and applied to the
' menus when SaveColorSettings runs. While _colorsReady is False, preview updates do nothing.
Option Strict Off
Option Explicit On

Partial Public Class SettingsForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds a settings file from the ticked grid rows after the password check and two checks on
    ''' AppStartup.AuthRank; the export itself is handed to PasswordFileTransfer.ExportPasswordSets.
    ''' </summary>
    Private Sub CreateSettingsFile(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TwelfthButton.Click

        Dim I処理対象() As String
        Dim Wsyori1 As PasswordFileTransfer.PasswordSetOptions

        Dim 作成 As String = ""
        Dim 追加 As String = ""
        Dim Uchikeshi As Integer = 0
        Dim Ocount As Integer

        Dim 相手先 As String
        Dim iLpos As Integer

        ' The options record is initialised before the password prompt, so the ValidDays test
        ' below sees whatever InitSetOptions set.
        PasswordFileTransfer.InitSetOptions(Wsyori1)

        If VerifyPassword() = False Then
            Exit Sub
        End If

        '********************************************************************
        '作業条件の設定
        FirstLabel.Text = "設定ファイル 作成開始。。"
        '********************************************************************
        ReDim I処理対象(-1)
        '//内様変更16/11/09 登録内容から作成に変更------------------------------
        '処理対象確認
        iLpos = 0
        ' Column 0 holds the tick state and column 1 the partner name; a row is kept only when it
        ' is ticked and its trimmed name is neither built-in entry. Example: rows (True, " A "),
        ' (False, "B"), (True, "標準設定") give I処理対象 = {"A"} and iLpos = 1.
        For icc = 0 To MainDataGrid.RowCount - 1
            Dim bret As Boolean

            bret = MainDataGrid.Item(0, icc).Value
            相手先 = MainDataGrid.Item(1, icc).Value
            If bret = True And 相手先.Trim <> "標準設定" And 相手先.Trim <> "Zip(PWなし)" Then
                ' The array starts empty and grows one slot per kept row, so iLpos always equals
                ' its length.
                ReDim Preserve I処理対象(iLpos)
                I処理対象(iLpos) = 相手先.Trim
                '処理対象となったインデックスを設定する
                iLpos = iLpos + 1
            End If
        Next

        ' Ranks below 2 stop here silently, after the grid was scanned but before anything is
        ' written.
        If AppStartup.AuthRank < 2 Then
            Exit Sub
        End If

        '2017-10-06 free版は同時に送信先設定は１個のみにする
        If AppStartup.AuthRank <= 2 And iLpos > 1 Then
            ' Only rank exactly 2 reaches this, because lower ranks already exited; for example,
            ' rank 2 with three ticked rows shows this error and exports nothing.
            MessageBox.Show("Free版の場合、" & vbCrLf & "相手先を２件以上、同時に指定できません。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        '//内様変更16/11/09 登録内容から作成に変更-ここまで追加----------------------------

        If (Uchikeshi = 1) Then
        Else
            If iLpos < 1 Then
                FirstLabel.Text = ""
                MessageBox.Show("作成するデータはありませんでした。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        End If

        ' A ValidDays value below 1 falls back to ActiveOptions.DisplayColumns, the value
        ' SaveBasicSettings stores from ServerBox.
        If Wsyori1.ValidDays < 1 Then
            Wsyori1.ValidDays = AppSettings.ActiveOptions.DisplayColumns
        End If

        ' Receives only the trimmed names collected above plus the options record.
        Ocount = PasswordFileTransfer.ExportPasswordSets(I処理対象, Wsyori1)

        FirstLabel.Text = "設定ファイル 作成終了。"

    End Sub

    ''' <summary>
    ''' Shared gate used before each protected action: it returns True only when the retry limiter
    ''' allows an attempt, the dialog is confirmed and the trimmed entry equals
    ''' ActiveOptions.NetFolderPath.
    ''' </summary>
    Friend Shared Function VerifyPassword() As Boolean

        Dim logpw As AppSettings.AttemptRecord = Nothing
        Dim InpLogPw As String = ""

        ' logpw is handed to CanRetryPassword and then reused, with the same key string, by the
        ' failure and reset calls, so all three share one record; when a retry is refused, no
        ' dialog is shown.
        If Not AppSettings.CanRetryPassword(logpw, "Aze3UjB9cW", 30) Then
            Return False
        End If

        Dim frm口 As PasswordForm      'フォームを宣言
        frm口 = New PasswordForm
        frm口.Message = "起動時、パスワードを入力"
        frm口.ShowDialog()
        ' A Result above 0 counts as confirmed; the password is read before the form is disposed,
        ' and the form is disposed on both branches.
        If frm口.Result > 0 Then
            InpLogPw = frm口.Password.Trim
            frm口.Dispose()
        Else
            frm口.Dispose()
            Return False
        End If

        ' A wrong entry records one more failure, while a cancelled dialog returns False without
        ' touching the counter.
        If AppSettings.ActiveOptions.NetFolderPath <> InpLogPw Then
            MessageBox.Show("パスワードが違います。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            AppSettings.IncrementFailCount(logpw, "Aze3UjB9cW")
            Return False
        End If

        ' Only the success path calls ResetAttemptState.
        AppSettings.ResetAttemptState(logpw, "Aze3UjB9cW")

        Return True

    End Function

    Private Sub OpenPrimaryFolder(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PasswordClearButton.Click

        If VerifyPassword() = False Then

            Exit Sub

        End If

        ' The path is quoted so that a directory name containing spaces stays one file name when
        ' the shell opens it.
        System.Diagnostics.Process.Start("""" & AppStartup.PwSetLogDirectory & """")

    End Sub

    Private Sub OpenSecondaryFolder(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PasswordSetButton.Click

        If VerifyPassword() = False Then
            Exit Sub
        End If

        ' Same pattern as OpenPrimaryFolder, for PwSetDirectory instead of the log directory.
        System.Diagnostics.Process.Start("""" & AppStartup.PwSetDirectory & """")

    End Sub

    ''' <summary>
    ''' Writes every stored code entry to a new timestamped text file in OutputDirectory, then opens
    ''' that file; password lines appear only for entries whose CmpTool is below 7.
    ''' </summary>
    Private Sub ExportSettingsReport(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FourteenthButton.Click

        Dim wstr As String
        Dim wstr1() As String
        Dim rec As AppSettings.CodeEntry
        Dim Wstr_day_out As String = ArchiveHelper.ReadFromControls(FirstComboBox, FolderPathBox)
        Dim wpass As String = ""
        Dim i As Integer

        If VerifyPassword() = False Then
            Exit Sub
        End If

        ' Example: OutputDirectory C:\Out gives C:\Out\Fcode_全設定_<stamp>.txt, with the stamp taken
        ' from NowStampCompact.
        wstr = AppStartup.OutputDirectory & "\Fcode_全設定_" & _fileNameFormatter.NowStampCompact() & ".txt"

        ' Called before the first AppendLogLine, so it sees the target path before this run writes
        ' anything to it.
        _fileWriter.RotateBackupsUnchecked(wstr, 3)

        'CPUパス、PWの取得
        wstr1 = Split(AppSettings.ActiveOptions.OnlineBackupTargets.Trim, "~!")
        ' One CodeEntry instance is reused for every piece, so each printed line comes from
        ' whatever LoadEntry wrote for the current piece.
        rec = New AppSettings.CodeEntry

        'ファイルにヘッダーを出力
        _fileWriter.AppendLogLine(wstr, " Fcode 設定     " & System.DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss"), True, False, "shift_jis")

        For i = 0 To wstr1.Length - 1

            AppSettings.LoadEntry(wstr1(i), rec)
            If rec.EntryCode.Trim <> "" Then
                _fileWriter.AppendLogLine(wstr, "--------------------------------", True, False, "shift_jis")
                _fileWriter.AppendLogLine(wstr, "設定名      = " & rec.EntryCode, True, False, "shift_jis")
                ' A CmpTool of 7 or higher prints only a locked marker instead of the two
                ' passwords and the mode; a CmpFlag of 1 adds one more line.
                If rec.CmpTool < 7 Then
                    _fileWriter.AppendLogLine(wstr, "パスワ－ド１= " & rec.PasswordText, True, False, "shift_jis")
                    _fileWriter.AppendLogLine(wstr, "パスワ－ド２= " & rec.PasswordExtra, True, False, "shift_jis")
                    _fileWriter.AppendLogLine(wstr, "暗号化      = " & AppSettings.ConvertCmpModeToString(rec.CmpMode), True, False, "shift_jis")
                    If rec.CmpFlag = 1 Then
                        _fileWriter.AppendLogLine(wstr, "自社内通信  = 有効", True, False, "shift_jis")
                    End If
                Else
                    _fileWriter.AppendLogLine(wstr, "ロック項目(非表示)", True, False, "shift_jis")
                End If
            End If


        Next i

        ' Starting the .txt path hands it to the shell, which opens it with the associated
        ' program.
        System.Diagnostics.Process.Start(wstr)


    End Sub

    Private Sub SaveBasicSettings(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CloseButton.Click

        ' Val takes the leading number of the text, so "12abc" gives 12 and "" gives 0; both
        ' values are stored before a single SaveOptions call.
        AppSettings.ActiveOptions.DisplayColumns = CInt(Val(ServerBox.Text.Trim))
        AppSettings.ActiveOptions.RetryCount = CInt(Val(NoteBox.Text.Trim))
        AppSettings.SaveOptions(AppSettings.ActiveOptions)

        MessageBox.Show("設定完了", "", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Copies the option check boxes and combos into ActiveOptions, clamps the six colour values,
    ''' rebuilds the header colours, repaints the menus and saves once at the end.
    ''' </summary>
    Private Sub SaveColorSettings(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NineteenthButton.Click

        Dim R, G, B, BR, BG, BB As Integer
        Dim WsConv As Integer = 0

        If SixthCheckBox.Checked = True Then
            AppSettings.ActiveOptions.ShellMenuFlag = 1
        Else
            AppSettings.ActiveOptions.ShellMenuFlag = 0
        End If

        If OptionOneCheck.Checked = True Then
            AppSettings.ActiveOptions.ZipNoPasswordMode = 1
        Else
            AppSettings.ActiveOptions.ZipNoPasswordMode = 0
        End If


        ' Unchecked means mode 1, not 0, unlike the two flags above.
        If OptionTwoCheck.Checked = True Then
            AppSettings.ActiveOptions.CompressSelectMode = 2
        Else
            AppSettings.ActiveOptions.CompressSelectMode = 1
        End If

        ' The index is stored directly; BatchProgressForm treats 1 as left-aligned and anything
        ' else, including -1 when nothing is selected, as right-aligned.
        AppSettings.ActiveOptions.BatProcessMode = SecurityModeCombo.SelectedIndex

        AppSettings.ActiveOptions.HelpUrl = DefaultPartnerBox.Text.Trim
        AppSettings.ActiveOptions.FileNameChangeRule = TemplateCombo.Text.Trim             ' パスワ－ドNoの項目置き場
        AppSettings.ActiveOptions.DestVersionType = ExportModeCombo.SelectedIndex      ' ロードしたあとのアクション

        R = Val(ZipCombo.Text)
        G = Val(MemoCombo.Text)
        B = Val(PhoneCombo.Text)
        BR = Val(FirstNameCombo.Text)
        BG = Val(SortOrderCombo.Text)
        BB = Val(ThirdComboBox.Text)

        ' Clamping keeps Color.FromArgb from throwing; for example, "300" becomes 255 and "-5"
        ' becomes 0.
        R = ClampColorValue(R)
        G = ClampColorValue(G)
        B = ClampColorValue(B)
        BR = ClampColorValue(BR)
        BG = ClampColorValue(BG)
        BB = ClampColorValue(BB)

        AppSettings.ActiveOptions.MenuBarForeRed = R
        AppSettings.ActiveOptions.MenuBarForeGreen = G
        AppSettings.ActiveOptions.MenuBarForeBlue = B

        AppSettings.ActiveOptions.MenuBarBackRed = BR
        AppSettings.ActiveOptions.MenuBarBackGreen = BG
        AppSettings.ActiveOptions.MenuBarBackBlue = BB

        ' The Fore* triple goes into HeaderBackColor and the Back* triple into HeaderForeColor;
        ' ApplyColorScheme paints its first argument as text colour, so the first three combos end
        ' up as menu text, matching the preview labels.
        AppSettings.HeaderBackColor = System.Drawing.Color.FromArgb(AppSettings.ActiveOptions.MenuBarForeRed, AppSettings.ActiveOptions.MenuBarForeGreen, AppSettings.ActiveOptions.MenuBarForeBlue)
        AppSettings.HeaderForeColor = System.Drawing.Color.FromArgb(AppSettings.ActiveOptions.MenuBarBackRed, AppSettings.ActiveOptions.MenuBarBackGreen, AppSettings.ActiveOptions.MenuBarBackBlue)

        ApplyColorScheme(AppSettings.HeaderBackColor, AppSettings.HeaderForeColor)
        ' Saving comes after the repaint, so if SaveOptions throws, the new colours are already
        ' shown.
        AppSettings.SaveOptions(AppSettings.ActiveOptions)


        MessageBox.Show("  完了", "", MessageBoxButtons.OK, MessageBoxIcon.Information)


    End Sub

    ''' <summary>
    ''' Writes AppSettings.IsInitialized on every check change, with no separate save step.
    ''' </summary>
    Private Sub UpdateFlagFromCheckbox(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AutoSaveCheck.CheckedChanged
        AppSettings.IsInitialized = AutoSaveCheck.Checked
    End Sub

    ''' <summary>
    ''' Shows SetPwMaintenanceForm modally and disposes it once it closes.
    ''' </summary>
    Private Sub ShowInfoDialog2(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExtraActionButton.Click

        Dim frmF As SetPwMaintenanceForm      'フォームを宣言

        frmF = New SetPwMaintenanceForm

        frmF.ShowDialog()
        frmF.Dispose()

    End Sub

    Private Sub PickDestination(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FolderOpenButton.Click

        Dim retint As Integer = 0

        ' The five option values are passed to the editor; any result other than -1 applies four
        ' of them to the active session, with empty strings in the first and last argument
        ' positions.
        retint = HelpIndexConfig.EditHelpIndexSettings(AppSettings.ActiveOptions.SelectedIndex, AppSettings.ActiveOptions.LaunchArgs, AppSettings.ActiveOptions.StartupScript, AppSettings.ActiveOptions.ShellMenuText, AppSettings.ActiveOptions.ShellMenuCommand)
        If retint <> -1 Then
            AppStartup.ActiveSession.Configure("", AppSettings.ActiveOptions.SelectedIndex, AppSettings.ActiveOptions.LaunchArgs, AppSettings.ActiveOptions.StartupScript, AppSettings.ActiveOptions.ShellMenuText, "")

        End If

    End Sub

    Private Sub RefreshState(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ResetButton.Click
        AppStartup.ResetRegistryWithConfirm()
    End Sub

    Private Sub SaveNameSettings(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SixteenthButton.Click

        ' Both values are trimmed and saved together in one SaveOptions call.
        AppSettings.ActiveOptions.IncludedExtensions = SeventhTextBox.Text.Trim
        AppSettings.ActiveOptions.ExcludedPatterns = EighthTextBox.Text.Trim
        AppSettings.SaveOptions(AppSettings.ActiveOptions)

        MessageBox.Show("  完了", "", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' This button and OpenSupportPage both hand the same web address to the shell, which opens the
    ''' default browser.
    ''' </summary>
    Private Sub OpenHomePage(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SeventhButton.Click
        System.Diagnostics.Process.Start("http://www.toolvendor.example")
    End Sub

    Private Sub OpenSupportPage(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EighteenthButton.Click
        System.Diagnostics.Process.Start("http://www.toolvendor.example")
    End Sub

    Private Sub OnTabIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FirstMenuItem.Click
        ' Clicking the help menu relabels its entry after the current tab (0 to 3, anything else
        ' "Help"), the same index mapping OpenHelpPage turns into help topics.
        Select Case MainTabControl.SelectedIndex
            Case 0
                SecondMenuItem.Text = "基本設定"
            Case 1
                SecondMenuItem.Text = "相手先登録"
            Case 2
                SecondMenuItem.Text = "ファイル除外指定"
            Case 3
                SecondMenuItem.Text = "動作設定"
            Case Else
                SecondMenuItem.Text = "Help"
        End Select
        ' While the drop-down is open, the item is drawn with its colours inverted; ResetTabColors
        ' swaps them back on close.
        FirstMenuItem.ForeColor = AppSettings.HeaderForeColor
        FirstMenuItem.BackColor = _fileNameFormatter.ThemeColor05
    End Sub

    Private Sub ResetTabColors(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FirstMenuItem.DropDownClosed
        FirstMenuItem.ForeColor = _fileNameFormatter.ThemeColor05
        FirstMenuItem.BackColor = AppSettings.HeaderForeColor
    End Sub

    Private Sub OpenHelpPage(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SecondMenuItem.Click

        Dim str As String
        Dim atr As Integer
        Dim astr As Label = Nothing
        Dim aobj As Object = Nothing
        ' Branches differ only in the topic key passed to DisplayHelp; the status text is set
        ' before each call and cleared after it returns.
        Select Case MainTabControl.SelectedIndex
            Case 0
                FirstLabel.Text = "インターネットヘルプ 表示中。。"
                str = "kihon_settei"
                atr = AppStartup.ActiveSession.DisplayHelp(str, astr, aobj)
                FirstLabel.Text = ""
            Case 1
                FirstLabel.Text = "インターネットヘルプ 表示中。。"
                str = "aitesaki"
                atr = AppStartup.ActiveSession.DisplayHelp(str, astr, aobj)
                FirstLabel.Text = ""
            Case 2
                FirstLabel.Text = "インターネットヘルプ 表示中。。"
                str = "Zyogai"
                atr = AppStartup.ActiveSession.DisplayHelp(str, astr, aobj)
                FirstLabel.Text = ""
            Case 3
                FirstLabel.Text = "インターネットヘルプ 表示中。。"
                str = "menubar"
                atr = AppStartup.ActiveSession.DisplayHelp(str, astr, aobj)
                FirstLabel.Text = ""
            Case Else
                FirstLabel.Text = "インターネットヘルプ 表示中。。"
                str = "index"
                atr = AppStartup.ActiveSession.DisplayHelp(str, astr, aobj)
                FirstLabel.Text = ""
        End Select
    End Sub

    Private Sub OpenSetupHelp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ThirdMenuItem.Click
        Dim str As String
        Dim atr As Integer
        Dim astr As Label = Nothing
        Dim aobj As Object = Nothing
        FirstLabel.Text = "インターネットヘルプ 表示中。。"
        ' This topic is fixed, whatever tab is selected.
        str = "make_settingfile"
        atr = AppStartup.ActiveSession.DisplayHelp(str, astr, aobj)
        FirstLabel.Text = ""
    End Sub

    Private Sub OpenWebHelp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FolderLinkLabel.Click
        FirstLabel.Text = "インターネットヘルプ 表示中。。"

        ' Opens a fixed web page in the default browser through the shell.
        System.Diagnostics.Process.Start("http://www.colorchart.example/webjpcol.html")

        FirstLabel.Text = ""

    End Sub


    ''' <summary>
    ''' br colours the text of the menu items and both preview labels; bb colours the backgrounds of
    ''' the main menu, the second and third items and the labels; neither argument is changed
    ''' despite ByRef.
    ''' </summary>
    Private Sub ApplyColorScheme(ByRef br As System.Drawing.Color, ByRef bb As System.Drawing.Color)

        FirstMenuItem.ForeColor = br
        DebugMenuItem.ForeColor = br
        SecondMenuItem.ForeColor = br
        ThirdMenuItem.ForeColor = br

        PrefixLabel.ForeColor = br
        ThirtyNinthLabel.ForeColor = br

        MainMenu.BackColor = bb
        SecondMenuItem.BackColor = bb
        ThirdMenuItem.BackColor = bb

        PrefixLabel.BackColor = bb
        ThirtyNinthLabel.BackColor = bb

    End Sub

    ''' <summary>
    ''' A selection change in any of the six colour combos refreshes the preview;
    ''' OnRefreshPreviewClick does the same when a combo loses focus after typing.
    ''' </summary>
    Private Sub OnColorValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ThirdComboBox.SelectedIndexChanged, SortOrderCombo.SelectedIndexChanged, FirstNameCombo.SelectedIndexChanged, PhoneCombo.SelectedIndexChanged, MemoCombo.SelectedIndexChanged, ZipCombo.SelectedIndexChanged

        UpdateColorPreview()

    End Sub
    Private Sub UpdateColorPreview()


        ' While _colorsReady is False, changes do nothing, so the combos can be filled without
        ' writing back or repainting.
        If _colorsReady = False Then Exit Sub

        Dim R, G, B, BR, BG, BB As Integer

        R = Val(ZipCombo.Text)
        G = Val(MemoCombo.Text)
        B = Val(PhoneCombo.Text)
        BR = Val(FirstNameCombo.Text)
        BG = Val(SortOrderCombo.Text)
        BB = Val(ThirdComboBox.Text)

        R = ClampColorValue(R)          '0<=参照値<=255になるように値を補正する(ドットが255を除く数にならないため)
        G = ClampColorValue(G)
        B = ClampColorValue(B)
        BR = ClampColorValue(BR)
        BG = ClampColorValue(BG)
        BB = ClampColorValue(BB)

        ' Writing the clamped values back normalises the combos, so "abc" shows as 0 and "999" as
        ' 255; if this re-raises SelectedIndexChanged, the nested call computes the same values
        ' and settles.
        ZipCombo.Text = R.ToString
        MemoCombo.Text = G.ToString
        PhoneCombo.Text = B.ToString
        FirstNameCombo.Text = BR.ToString
        SortOrderCombo.Text = BG.ToString
        ThirdComboBox.Text = BB.ToString

        ' The preview uses the first triple as text and the second as background, the same roles
        ' that SaveColorSettings gives them.
        PrefixLabel.ForeColor = Color.FromArgb(R, G, B)
        PrefixLabel.BackColor = Color.FromArgb(BR, BG, BB)

        ThirtyNinthLabel.ForeColor = Color.FromArgb(R, G, B)
        ThirtyNinthLabel.BackColor = Color.FromArgb(BR, BG, BB)

    End Sub

    ''' <summary>
    ''' Limits a channel to 0..255, the range Color.FromArgb accepts: -20 gives 0, 300 gives 255,
    ''' and 128 is unchanged.
    ''' </summary>
    Private Function ClampColorValue(ByVal wch As Integer) As Integer

        If wch < 0 Then wch = 0
        If wch > 255 Then wch = 255

        Return wch

    End Function

    Private Sub ApplyPresetColors(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PrefixCombo.SelectedIndexChanged

        If _colorsReady = False Then Exit Sub

        ' Indexes 0 to 8 load fixed text and background triples; any other index leaves the combos
        ' as they are and only refreshes.
        Select Case PrefixCombo.SelectedIndex
            Case 0
                ZipCombo.Text = 255
                MemoCombo.Text = 255
                PhoneCombo.Text = 255
                FirstNameCombo.Text = 88
                SortOrderCombo.Text = 191
                ThirdComboBox.Text = 63

            Case 1
                ZipCombo.Text = 255
                MemoCombo.Text = 255
                PhoneCombo.Text = 255
                FirstNameCombo.Text = 64
                SortOrderCombo.Text = 64
                ThirdComboBox.Text = 64

            Case 2
                ZipCombo.Text = 255
                MemoCombo.Text = 255
                PhoneCombo.Text = 255
                FirstNameCombo.Text = 0
                SortOrderCombo.Text = 0
                ThirdComboBox.Text = 192

            Case 3
                ZipCombo.Text = 255
                MemoCombo.Text = 255
                PhoneCombo.Text = 255
                FirstNameCombo.Text = 0
                SortOrderCombo.Text = 128
                ThirdComboBox.Text = 0

            Case 4
                ZipCombo.Text = 100
                MemoCombo.Text = 108
                PhoneCombo.Text = 45
                FirstNameCombo.Text = 171
                SortOrderCombo.Text = 255
                ThirdComboBox.Text = 127

            Case 5
                ZipCombo.Text = 255
                MemoCombo.Text = 255
                PhoneCombo.Text = 255
                FirstNameCombo.Text = 91
                SortOrderCombo.Text = 66
                ThirdComboBox.Text = 61
            Case 6
                ZipCombo.Text = 255
                MemoCombo.Text = 255
                PhoneCombo.Text = 255
                FirstNameCombo.Text = 105
                SortOrderCombo.Text = 28
                ThirdComboBox.Text = 200

            Case 7
                ZipCombo.Text = 255
                MemoCombo.Text = 255
                PhoneCombo.Text = 255
                FirstNameCombo.Text = 105
                SortOrderCombo.Text = 132
                ThirdComboBox.Text = 71

            Case 8
                ZipCombo.Text = 255
                MemoCombo.Text = 255
                PhoneCombo.Text = 255
                FirstNameCombo.Text = 80
                SortOrderCombo.Text = 0
                ThirdComboBox.Text = 204


        End Select

        ' Each Text assignment above may already trigger a partial refresh; this final call makes
        ' the preview reflect all six new values together.
        UpdateColorPreview()

    End Sub

    ''' <summary>
    ''' Enter moves focus like Tab and Shift+Enter moves backwards, wrapping at the ends, except in
    ''' the two named controls, which keep Enter; a form-level handler only sees child keys when the
    ''' form's KeyPreview is on.
    ''' </summary>
    Private Sub HandleEnterKeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim wctln As String
        Dim logic As Boolean
        If eventArgs.KeyCode = Keys.Enter Then
            wctln = Me.ActiveControl.Name
            If wctln = "txt特記事項" Then
                Exit Sub
            End If
            If wctln = "txt住棟メモ" Then
                Exit Sub
            End If
            ' Modifiers must equal Shift exactly, so Ctrl+Shift+Enter still moves forward.
            If eventArgs.Modifiers = Keys.Shift Then
                logic = False
                Me.SelectNextControl(Me.ActiveControl, logic, True, True, True)
            Else
                logic = True
                Me.SelectNextControl(Me.ActiveControl, logic, True, True, True)
            End If
            eventArgs.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Marks the Return character handled so the focused control does not also receive it after
    ''' KeyDown has moved focus; the same two controls are exempt.
    ''' </summary>
    Private Sub HandleEnterKeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Dim wctln As String

        If eventArgs.KeyChar = Chr(Keys.Return) Then
            wctln = Me.ActiveControl().Name
            If wctln = "txt特記事項" Then
                Exit Sub
            End If
            If wctln = "txt住棟メモ" Then
                Exit Sub
            End If
            eventArgs.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Validated covers typed values that raise no SelectedIndexChanged, clamping them once the
    ''' combo loses focus.
    ''' </summary>
    Private Sub OnRefreshPreviewClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ThirdComboBox.Validated, SortOrderCombo.Validated, FirstNameCombo.Validated, PhoneCombo.Validated, MemoCombo.Validated, ZipCombo.Validated
        UpdateColorPreview()
    End Sub

    Private Sub OnPlaceholderClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

End Class
