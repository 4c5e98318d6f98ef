''' <summary>
''' A modal dialog that gathers zero, one or two passwords for the cipher mode picked in
''' CompressModeCombo, can register a partner entry, and returns its outcome to the caller through
''' Password1, Password2, SelectedMode and Result. On load, the combo is filled and its selection
''' normalized, which drives which password and re-entry boxes are shown. Enter moves focus along
''' the visible boxes and submits at the end. OK or F2 run btn実行_Click, which validates by mode,
''' calls fnc_pss項目チェック相手先, then closes. The no-password path (button or F3) closes with mode 0,
''' cancel closes with -1, and any other close is confirmed in FormClosing while Result still holds
''' its sentinel.
''' </summary>
Public Class DoublePasswordForm

    ''' <summary>
    ''' Copied into DescriptionLabel on load, so a caller that wants a different prompt must set it
    ''' before the form is shown.
    ''' </summary>
    Public PasswordPrompt As String = "パスワードを入力して下さい。"
    ''' <summary>
    ''' On entry, the caller's preferred mode index, passed through NormalizeCipherIndex to become
    ''' the combo selection; on exit, the chosen index, 0 for the no-password path, or -1 for
    ''' cancel.
    ''' </summary>
    Public SelectedMode As Integer = 0
    ''' <summary>
    ''' Passed to ctlVisible_再入力 on every combo change: True shows each re-entry box whose password
    ''' box is visible, while False hides both re-entry boxes.
    ''' </summary>
    Public ReenterEnabled As Boolean = True
    Public Password1 As String = ""
    Public Password2 As String = ""
    ''' <summary>
    ''' -999 is the "not yet decided" sentinel; FormClosing treats any value below -99 as a close
    ''' without a button. OK stores the selected index, no-password stores 0, and cancel stores -1.
    ''' </summary>
    Public Result As Integer = -999


    Const mstr二重暗号の２番目のパスワード As String = "２重暗号の２番目の パスワード  "
    Const str圧縮暗号方法htmlファイル名 As String = "cmpressmode.html"
    ''' <summary>
    ''' Status bar text saved when Password2Box gains focus, so that it can be put back when focus
    ''' leaves.
    ''' </summary>
    Private strStatusBar As String = ""


    Private cfi As New AppUtilities()


#Region "  予備１ CmpressMode_Load 予備１ "

    Private Sub CmpressMode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call cfi.CenterForm(Me, 1)

        Me.Text = "パスワード入力"

        Me.DescriptionLabel.Text = PasswordPrompt
        Me.PasswordBox.Text = ""
        Me.Password2Box.Text = ""
        Me.StatusBarLabel.Text = ""

        ' Restores the mask checkbox from CompressLevel; btn実行_Click writes the state back only
        ' after a successful submit.
        Me.ShowMaskCheck.Checked = cfi.ParseFlagOne(AppSettings.ActiveOptions.CompressLevel.ToString())


        Me.PartnerNameBox.Text = ""
        Me.VersionBox.Text = ""

        Me.RegisterCheck.Checked = False

        ' The partner registration fields start hidden, matching RegisterCheck, which is unchecked
        ' just above.
        Call ctlVisible_相手リスト(False)


        Me.DescriptionLabel.ForeColor = AppSettings.HeaderBackColor
        Me.DescriptionLabel.BackColor = AppSettings.HeaderForeColor


        ' VersionBox is cleared above and then prefilled here; fnc_pss項目チェック相手先 later joins it
        ' with the partner name to build the registration key.
        Me.VersionBox.Text = AppStartup.GetSelectedCipherKey()

        'ComboBox
        Call AppStartup.FillCipherOptions(Me.CompressModeCombo, AppSettings.ActiveOptions.CompressSelectMode)
        ' If this changes the index, SelectedIndexChanged fires and sets the visibility of the
        ' second-password and re-entry boxes for the initial mode.
        Me.CompressModeCombo.SelectedIndex = AppStartup.NormalizeCipherIndex(SelectedMode, AppSettings.ActiveOptions.CompressSelectMode)

    End Sub

#End Region

#Region "  終了 CmpressMode_FormClosing です "

    Private Sub CmpressMode_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Only a close that no button path came before lands here, because OK, no-password and
        ' cancel all set Result to -1 or higher before calling Close.
        If Result < -99 Then

            ' The local result hides the field of the same name, which is why the field is written
            ' as Me.Result further down.
            Dim result As Integer = MessageBox.Show("キャンセルしますか？", "",
                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            ' Answering anything but Yes keeps the form open with Result still at the sentinel, so
            ' the next close attempt asks again.
            If result <> DialogResult.Yes Then
                e.Cancel = True
                Return
            End If

            ' A confirmed close reports the same cancelled state as the cancel button.
            Password1 = ""
            Password2 = ""
            SelectedMode = -1
            Me.Result = -1

        End If

    End Sub

#End Region

#Region "  キャンセル Button1_Click("

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click

        Password1 = ""
        Password2 = ""
        SelectedMode = -1
        ' Because Result is -1 before Close, FormClosing skips the confirmation.
        Result = -1

        Me.Close()

    End Sub

#End Region

#Region "  KeyDown Up Down "

    Private Sub CmpressMode_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode

            Case Keys.F2
                ' F2 and F3 mirror the OK and no-password buttons and do nothing while the
                ' matching button is disabled.
                If Not OkButton.Enabled = True Then Exit Sub
                KeyF2_Execute()

            Case Keys.F3
                If Not NoPasswordButton.Enabled = True Then Exit Sub
                KeyF3_NoPassword()

        End Select

    End Sub

    Private Sub KeyF2_Execute()

        Call btn実行_Click()

    End Sub

    Private Sub KeyF3_NoPassword()

        Call BtnNoPassword_Click()

    End Sub

#End Region

#Region "  マスク表示しない "

    Private Sub Chkマスク表示しない_CheckedChanged(sender As Object, e As EventArgs) Handles ShowMaskCheck.CheckedChanged

        Call Chkマスク表示しない_CheckChnge(ShowMaskCheck.Checked)

    End Sub

    ''' <summary>
    ''' When checked, the mask character is cleared in all four password boxes; when unchecked, each
    ''' box is masked with "*".
    ''' </summary>
    Private Sub Chkマスク表示しない_CheckChnge(ByVal ck状態 As Boolean)

        If ck状態 = True Then
            Me.PasswordBox.PasswordChar = ""
            Me.ReenterBox.PasswordChar = ""

            Me.Password2Box.PasswordChar = ""
            Me.Reenter2Box.PasswordChar = ""

        Else
            Me.PasswordBox.PasswordChar = "*"
            Me.ReenterBox.PasswordChar = "*"

            Me.Password2Box.PasswordChar = "*"
            Me.Reenter2Box.PasswordChar = "*"


        End If

    End Sub

#End Region

#Region "  入力判定 txt_KeyPress_１です "

    Private Sub txt_KeyPress_１(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PasswordBox.KeyPress

        ' Marks Enter and Escape as handled so the text box does no default processing of them;
        ' Escape does nothing more here.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) OrElse
            e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Escape) Then
            e.Handled = True
        End If

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            ' With mode 4, masking off and the re-entry box visible, the typed text is copied into
            ' ReenterBox, so it always matches, and focus jumps to Password2Box. And is not
            ' short-circuiting, so GetCipherIndex runs on every Enter.
            If AppStartup.GetCipherIndex(Me.CompressModeCombo,
                                         AppSettings.ActiveOptions.CompressSelectMode) = 4 And
                Me.ShowMaskCheck.Checked And
                Me.ReenterBox.Visible = True Then

                Me.ReenterBox.Text = Me.PasswordBox.Text

                Me.Password2Box.Focus()
            ElseIf Me.ReenterBox.Visible = True Then
                Me.ReenterBox.Focus()
            ElseIf Me.Password2Box.Visible = True Then
                Me.Password2Box.Focus()
            Else
                btn実行_Click()
            End If
        End If

    End Sub

    Private Sub txt_KeyPress_２(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ReenterBox.KeyPress

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) OrElse
            e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Escape) Then
            e.Handled = True
        End If

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            If Me.Password2Box.Visible = True Then
                Me.Password2Box.Focus()
            Else
                btn実行_Click()
            End If
        End If

    End Sub

    Private Sub txt_KeyPress_３(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Password2Box.KeyPress

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) OrElse
            e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Escape) Then
            e.Handled = True
        End If

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            ' Mirrors the first box: in mode 4 with masking off, the second password is copied
            ' into its re-entry box, and focus goes back to PasswordBox instead of submitting.
            If AppStartup.GetCipherIndex(Me.CompressModeCombo,
                                         AppSettings.ActiveOptions.CompressSelectMode) = 4 And
                Me.ShowMaskCheck.Checked And
                Me.Reenter2Box.Visible = True Then

                Me.Reenter2Box.Text = Me.Password2Box.Text

                Me.PasswordBox.Focus()
            ElseIf Me.Reenter2Box.Visible = True Then
                Me.Reenter2Box.Focus()
            Else
                btn実行_Click()
            End If
        End If

    End Sub

    Private Sub txt_KeyPress_４(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Reenter2Box.KeyPress

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) OrElse
            e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Escape) Then
            e.Handled = True
        End If

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then

            ' The last box in the chain always submits on Enter.
            btn実行_Click()
        End If

    End Sub

    ''' <summary>
    ''' The partner name box only swallows Enter and Escape; it neither moves focus nor submits.
    ''' </summary>
    Private Sub txt_KeyPress_Dst(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PartnerNameBox.KeyPress

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) OrElse
            e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Escape) Then
            e.Handled = True
        End If

    End Sub
#End Region

#Region "  フォーカス LostFocus_txtAppPssWard2(" 

    Private Sub GotFocus_txtAppPssWard2(ByVal sender As Object, ByVal e As System.EventArgs) Handles Password2Box.GotFocus
        ' The previous text is kept so that LostFocus can restore it after the hint is shown.
        strStatusBar = Me.StatusBarLabel.Text
        Me.StatusBarLabel.Text = mstr二重暗号の２番目のパスワード

    End Sub

    Private Sub LostFocus_txtAppPssWard2(ByVal sender As Object, ByVal e As System.EventArgs) Handles Password2Box.LostFocus
        Me.StatusBarLabel.Text = strStatusBar

    End Sub

#End Region

#Region "  実行 Button2_Click(" 

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click

        Call btn実行_Click()

    End Sub


    ''' <summary>
    ''' Checks input by combo index: 0 needs no password, 1 to 3 need one, and 4 needs two. Only
    ''' when the checks and the partner step succeed are the mask state, SelectedMode and Result
    ''' stored and the form closed.
    ''' </summary>
    Private Sub btn実行_Click()

        Dim int_mode = 0

        Dim ret_value As String
        Dim rtn_value_1 As String = ""


        int_mode = 0

        ' Cleared so that values from an earlier attempt do not leak into a mode that uses fewer
        ' passwords.
        Password1 = ""
        Password2 = ""

        Select Case AppStartup.GetCipherIndex(Me.CompressModeCombo, AppSettings.ActiveOptions.CompressSelectMode)

            Case 0
                Password1 = ""
                Password2 = ""

            Case 1, 2, 3


                Password1 = Me.PasswordBox.Text.Trim()   '暗号化パスワード
                Password2 = ""   '暗号化パスワード

                rtn_value_1 = Me.ReenterBox.Text.Trim()
                ' The re-entry box is compared only while visible, and both sides are trimmed, so
                ' "abc " and "abc" count as a match.
                If Me.ReenterBox.Visible = True AndAlso Password1 <> rtn_value_1 Then

                    MessageBox.Show("パスワード１ が一致しません。" & vbNewLine, "",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

                ' This check comes after the match check, so an empty password with an empty
                ' re-entry passes the match and is rejected here.
                If Password1 = "" Then

                    MessageBox.Show("パスワード１ が入力されていません。", "",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If


            Case 4
                Password1 = Me.PasswordBox.Text.Trim()   '暗号化パスワード

                rtn_value_1 = Me.ReenterBox.Text.Trim()
                If Me.ReenterBox.Visible = True AndAlso Password1 <> rtn_value_1 Then
                    MessageBox.Show("パスワード１ が一致しません。" & vbNewLine, "",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
                If Password1 = "" Then
                    MessageBox.Show("パスワード１ が入力されていません。", "",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If



                ' Password2 is read only while its box is visible; if it is hidden, Password2
                ' stays empty and the check below rejects it.
                If Me.Password2Box.Visible = True Then
                    Password2 = Me.Password2Box.Text.Trim()   '暗号化パスワード

                    ret_value = Me.Reenter2Box.Text.Trim()
                    If Me.Reenter2Box.Visible = True AndAlso Password2 <> ret_value Then
                        MessageBox.Show("パスワード２ が一致しません。" & vbNewLine, "",
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return
                    End If
                End If

                If Password2 = "" Then
                    MessageBox.Show("パスワード２ が入力されていません。", "",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If


            ' Any index outside 0 to 4, including a negative one, stops here, and the message
            ' shows the combo's raw SelectedIndex.
            Case Else
                MessageBox.Show("圧縮暗号方法 コンボボックス" & vbNewLine & vbNewLine &
                                "選択エラー" & vbNewLine & vbNewLine &
                                "Index=" & Me.CompressModeCombo.SelectedIndex, "",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return

        End Select

        ' Partner registration: a negative return keeps the dialog open for correction, while 0 or
        ' 1 let the submit finish.
        int_mode = fnc_pss項目チェック相手先(Password1, Password2)


        If Not int_mode >= 0 Then

            Exit Sub

        Else

            ' マスク表示
            AppSettings.ActiveOptions.CompressLevel = Val(cfi.BoolToOneZeroText(Me.ShowMaskCheck.Checked))


            ' The index is read again from the combo rather than taken from the Select Case above.
            Me.SelectedMode = AppStartup.GetCipherIndex(Me.CompressModeCombo,
                                                          AppSettings.ActiveOptions.CompressSelectMode)


            Result = SelectedMode

            Me.Close()
        End If

    End Sub
#End Region

#Region "  項目クリア BtnNoPassword_Click(" 

    Private Sub BtnNoPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoPasswordButton.Click

        Call BtnNoPassword_Click()

    End Sub

    ''' <summary>
    ''' Runs partner registration with two empty passwords, then reports mode 0 whatever the combo
    ''' shows.
    ''' </summary>
    Private Sub BtnNoPassword_Click()

        Dim i_mode = 0

        Password1 = ""
        Password2 = ""

        i_mode = fnc_pss項目チェック相手先(Password1, Password2)


        If Not i_mode >= 0 Then

            Exit Sub

        Else

            SelectedMode = 0
            Result = 0

            Me.Close()
        End If

    End Sub
#End Region

#Region "  項目チェック Visible_PWエリア(True)"

    ''' <summary>
    ''' ckA sets the visibility of the password and re-entry boxes, and ckP sets that of their
    ''' labels.
    ''' </summary>
    Private Sub ctlVisible_PWエリア(Optional ByVal ckA As Boolean = True,
            Optional ByVal ckP As Boolean = True)

        Me.PasswordBox.Visible = ckA
        Me.ReenterBox.Visible = ckA
        Me.PasswordLabel.Visible = ckP
        Me.ReenterLabel.Visible = ckP

    End Sub

    Private Sub ctlVisible_PWエリア2(Optional ByVal ckA As Boolean = True,
            Optional ByVal ckP As Boolean = True)

        Me.Password2Box.Visible = ckA
        Me.Reenter2Box.Visible = ckA
        Me.Password2Label.Visible = ckP
        Me.Reenter2Label.Visible = ckP

    End Sub

    ''' <summary>
    ''' With ck True, each re-entry box and label follows the visibility of its own password box, so
    ''' this must run after the password boxes have been shown or hidden.
    ''' </summary>
    Private Sub ctlVisible_再入力(Optional ByVal ck As Boolean = True)
        If ck = True Then
            If Me.PasswordBox.Visible = True Then
                Me.ReenterBox.Visible = True
                Me.ReenterLabel.Visible = True
            Else
                Me.ReenterBox.Visible = False
                Me.ReenterLabel.Visible = False
            End If

            If Me.Password2Box.Visible = True Then
                Me.Reenter2Box.Visible = True
                Me.Reenter2Label.Visible = True
            Else
                Me.Reenter2Box.Visible = False
                Me.Reenter2Label.Visible = False
            End If

        Else
            Me.ReenterBox.Visible = ck
            Me.ReenterLabel.Visible = ck

            Me.Reenter2Box.Visible = ck
            Me.Reenter2Label.Visible = ck

        End If

    End Sub

#End Region

#Region "  項目選択チェンジ CmbCmpressMode_SelectedIndexChanged "

    Private Sub CmbCmpressMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CompressModeCombo.SelectedIndexChanged

        Select Case AppStartup.GetCipherIndex(Me.CompressModeCombo, AppSettings.ActiveOptions.CompressSelectMode)

            ' Index 4 and above show the second password area.
            Case Is >= 4
                Call ctlVisible_PWエリア2(True, True)

            Case Else
                Call ctlVisible_PWエリア2(False, False)

        End Select

        ' This must follow the call above, because it reads Password2Box.Visible to decide on the
        ' second re-entry box.
        Call ctlVisible_再入力(ReenterEnabled)

    End Sub

#End Region

#Region "  help help_Click("

    Private Sub help_Click(sender As Object, e As EventArgs) Handles HelpButton.Click


        Dim strHttp As String = ""
        Dim intReturn As Integer = 0


        ' The local help file is looked for next to the executable.
        strHttp = Application.StartupPath + "\" + str圧縮暗号方法htmlファイル名

        If System.IO.File.Exists(strHttp) Then


            Me.StatusBarLabel.Text = "ローカルヘルプ 表示中。。"
            ' Process.Start on an .html path opens it with the associated program and does not
            ' wait, so the status text is cleared at once.
            System.Diagnostics.Process.Start(strHttp)

            Me.StatusBarLabel.Text = ""


        Else

            Me.StatusBarLabel.Text = "インターネット ヘルプ 表示中。。"
            ' Without the local file, online help is shown through the session under the topic
            ' "CmpressType"; the return value is not checked.
            intReturn = AppStartup.ActiveSession.DisplayHelp("CmpressType", Nothing, Nothing)

            Me.StatusBarLabel.Text = ""
        End If
    End Sub


    Private Sub HelpRegist_Click(sender As Object, e As EventArgs) Handles HelpRegisterLabel.Click

        Dim intReturn As Integer = 0

        Me.StatusBarLabel.Text = "インターネット ヘルプ 表示中。。"

        intReturn = AppStartup.ActiveSession.DisplayHelp("setup_customer_bypw", Nothing, Nothing)

        Me.StatusBarLabel.Text = ""

    End Sub

#End Region

#Region "  チェック Chk_ChangedChk_登録"

    Private Sub Chk_ChangedChk_登録(sender As Object, e As EventArgs) Handles RegisterCheck.CheckedChanged
        ' Ticking RegisterCheck shows the partner name, version and help link; unticking hides
        ' them.
        Call ctlVisible_相手リスト(RegisterCheck.Checked)
    End Sub

    Private Sub ctlVisible_相手リスト(ByVal ck As Boolean)

        Me.PartnerNameLabel.Visible = ck
        Me.PartnerNameBox.Visible = ck
        Me.VersionBox.Visible = ck

        Me.VersionLabel.Visible = ck
        Me.HelpRegisterLabel.Visible = ck

    End Sub

#End Region

#Region "  相手先登録 fnc_pss項目チェック相手先(String)"

    ''' <summary>
    ''' Returns 0 when registration is not requested or the entry is locked, -1 on invalid partner
    ''' input, and 1 once the entry is saved. Callers treat any value of 0 or more as permission to
    ''' close.
    ''' </summary>
    Private Function fnc_pss項目チェック相手先(ByVal strPssWard As String, ByVal strPssWard2 As String) As Integer

        If RegisterCheck.Checked = False Then Return 0

        Dim intReturn As Integer
        Dim my_key As AppSettings.CodeEntry = Nothing

        ' The key is built before validation, and the check below rejects the case where either
        ' the joined key or the trimmed partner name is empty.
        Dim key As String = ArchiveHelper.DefaultProfile.JoinKeyValue(PartnerNameBox.Text.Trim(), VersionBox.Text.Trim())

        intReturn = 0

        If key = "" Or PartnerNameBox.Text.Trim() = "" Then
            MessageBox.Show("設定を保存します。" + vbNewLine + vbNewLine +
        "相手先名を入力して下さい。", "",
        MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If


        ' The version must pass DefaultProfile.IsNumeric, so a version such as "1a" is refused
        ' with -1.
        If ArchiveHelper.DefaultProfile.IsNumeric(VersionBox.Text.Trim()) = False Then

            MessageBox.Show("Ver(バージョン)に、数字以外が含まれています。" + vbNewLine + vbNewLine +
        "数字のみで構成して下さい。", "",
        MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If

        ' my_key starts as Nothing and is the same variable later handed to SaveEntry; the
        ' passwords and the current mode index go into ApplyCompressMode.
        intReturn = AppSettings.ApplyCompressMode(my_key,
                                           key,
                                           AppStartup.GetCipherIndex(
                                           Me.CompressModeCombo, AppSettings.ActiveOptions.CompressSelectMode),
                                           strPssWard,
                                           strPssWard2)

        ' A result of 0 or less only warns and returns 0, so the submit still completes with the
        ' entered passwords.
        If intReturn <= 0 Then
            MessageBox.Show("この相手先は、ロックされているので、" & vbNewLine & "登録、変更できません。" &
                            vbNewLine & vbNewLine & "引き継き、暗号、解読作業を継続します。", "",
        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return 0
        End If


        ' Order: the key's item is removed from ActiveOptions, then the options are saved, then
        ' the entry in my_key is saved.
        Call ArchiveHelper.RemoveItem(AppSettings.ActiveOptions, key)

        Call AppSettings.SaveOptions(AppSettings.ActiveOptions)

        Call AppSettings.SaveEntry(my_key)

        Return 1

    End Function

#End Region

#Region "  ver クリック event_Click("

    Private Sub ver_Click(sender As Object, e As EventArgs) Handles CompressMethodButton.Click

        ' Opens EncryptionMethodForm modally through its default instance; no state of this dialog
        ' changes.
        My.Forms.EncryptionMethodForm.ShowDialog()

    End Sub

#End Region

End Class
