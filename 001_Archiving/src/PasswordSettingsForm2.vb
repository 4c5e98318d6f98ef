' Dialog that collects a new password, optionally after confirming the current one, and returns it
' through public fields. The caller sets Title, CurrentPassword, PasswordMode, MinimumLength,
' PasswordLabel, ShowGeneratorOptions, DefaultDigits and FormWidth before showing it, and Frm_Load
' turns them into labels, visibility and focus. Leaving the current-password box sets
' blnPassZairyou1 when the entry matches, and the generator button fills both new-password boxes
' at once. The OK button runs WパスワードLovalCheck, which either shows a message and returns -1, or
' stores the trimmed NewPassword, sets ResultCode to 1 and closes; Cancel sets ResultCode to 0 and
' closes.
Partial Public Class PasswordSettingsForm2
    '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
#Region "Wクラス 定数、変数 定義"

    '
    ' Ｗクラス：定数定義
    '
    Private Const cFormAutoSizeWidthMin As Integer = 420

    '
    ' Ｗクラス：プロパティー
    '
    Public Title As String = "パスワード設定"

    '
    ' Ｗクラス：現在値
    '
    Public CurrentPassword As String = ""

    '
    ' Ｗクラス：自動生成タイプ
    '
    Public PasswordMode As Integer = 0

    '
    ' Ｗクラス：最小桁数
    '
    Public MinimumLength As Integer = 8

    '
    ' Ｗクラス：名称
    '
    Public PasswordLabel As String = "パスワード"

    '
    ' Ｗクラス：自動生成を行う
    '
    Public ShowGeneratorOptions As Boolean = False

    '
    ' Ｗクラス：自動生成桁数
    '
    Public DefaultDigits As Integer = 20

    '
    ' Ｗクラス：フォームの幅
    '
    Public FormWidth As Integer = cFormAutoSizeWidthMin

    '
    ' Ｗクラス：登録データー
    '
    Public NewPassword As String = ""

    '
    ' Ｗクラス：終了状態
    '
    Public ResultCode As Integer = 0    ' 0:未実施、1:入力してOK

    '
    ' 内部使用変数
    '

    '
    ' Ｗクラス：自動生成時の説明
    '
    Private Const cThisUserComment As String = "自動生成した場合、何文字か、手で追加を、お勧めします。"

    '
    ' Ｗクラス：現在のパスワードが一致している状態
    '
    Private blnPassZairyou1 As Boolean = False

    '
    ' Ｗクラス：現在のパスワードが一致している状態(自動実施)
    '
    Private blnPassJidou As Boolean = False

    '
    ' Ｗクラス：システムサービスコンポーネントー関数群
    '
    Private cSystemServices As AppUtilities = New AppUtilities

    '
    ' Ｗクラス：パスワード生成コンポーネント
    '
    Private cPassword As PasswordPolicy = New PasswordPolicy

#End Region
    '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
#Region "Ｗフォーム コンストラクタ"

    Public Sub New()
        InitializeComponent()
        ' CancelButton_Click has no Handles clause, so this line is its only link to the button's
        ' Click event.
        AddHandler CancelButton.Click, AddressOf CancelButton_Click
    End Sub

#End Region
    '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
#Region "Ｗフォーム Load/Activate/Deactivate/Resize"

    '
    ' Ｗフォーム：画面の初期化
    '
    Private Sub Frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '画面の位置を設定：システムーサービスー関数群
        cSystemServices.CenterForm(Me, 1)

        '
        ' 画面タイトル設定
        '
        Me.TitleLabel.Text = Title

        '
        ' サイズ設定
        '
        Me.Width = FormWidth

        '
        ' 編集：表示用ラベル
        '
        Me.CurrentPasswordLabel.Text = "現在の" + PasswordLabel
        ' Both captions are built from PasswordLabel, so a caller passing another label text also
        ' changes the status bar and error messages that reuse it.
        Me.NewPasswordLabel.Text = "新しい" + PasswordLabel

        '
        ' 編集：入力値、再入力値
        '
        Me.NewPasswordBox.Text = ""
        ' The new and retype boxes start empty on every load, so a password is never pre-filled
        ' from a previous use.
        Me.RetypePasswordBox.Text = ""

        '
        ' 編集：規則に関する説明
        '
        cPassword.GetLevelRequirement(PasswordMode, Me.Description1Label.Text, Me.Description2Label.Text, MinimumLength)

        '
        ' 編集：バリデーションチェックをパス
        '
        CurrentPassword = CurrentPassword.Trim
        ' An empty (or all-blank) current password means there is nothing to confirm, so the flag
        ' the OK check tests first is set here and the box is hidden. The later comparison at OK
        ' then depends on the hidden box's trimmed text also being empty.
        If CurrentPassword = "" Then
            blnPassZairyou1 = True

            ' Hiding the current-password controls also decides, further down, whether the
            ' auto-generation hint is shown.
            Me.CurrentPasswordLabel.Visible = False    '入力なし
            Me.CurrentPasswordBox.Visible = False    '入力なし

            Me.NewPasswordBox.Focus()

        Else

            ' When a current password exists, its box is shown and cleared, and blnPassZairyou1
            ' stays False until the Validated handler sees a match.
            Me.CurrentPasswordLabel.Visible = True
            Me.CurrentPasswordBox.Visible = True

            Me.CurrentPasswordBox.Text = ""
            'ページのフォーカスを制御
            Me.CurrentPasswordBox.Focus()
        End If


        'マスク表示しない
        マスク表示(False)   'ノーチェック

        'ボタン
        If ShowGeneratorOptions Then
            ' The digit selector, its label and the generate button are shown or hidden together,
            ' so RandomButton is never visible without a length to read.
            Me.DigitsLabel.Visible = True
            Me.DigitsComboBox.Visible = True
            Me.RandomButton.Visible = True
        Else
            Me.DigitsLabel.Visible = False
            Me.DigitsComboBox.Visible = False
            Me.RandomButton.Visible = False
        End If

        ' The hint about adding characters by hand appears only when a password is set from
        ' scratch (no current-password box) and generation is offered.
        If Me.CurrentPasswordBox.Visible = False And ShowGeneratorOptions Then
            Me.AutoDescriptionLabel.Visible = True
            Me.AutoDescriptionLabel.Text = cThisUserComment
        Else
            Me.AutoDescriptionLabel.Visible = False
        End If

        '自動生成の桁数
        Me.DigitsComboBox.Text = DefaultDigits.ToString
    End Sub

    '
    ' フォームのサイズ変更を制御
    '
    Private Sub Me_Viewport_Rezise(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Load sets Width from FormWidth, so a smaller caller value is pushed back here: FormWidth
        ' 300 gives a width of 420. Any user resize below 420 is clamped the same way.
        If Me.Width < cFormAutoSizeWidthMin Then
            Me.Width = cFormAutoSizeWidthMin
        End If
    End Sub

#End Region
    '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
#Region "Wフォーム KeyDown/KeyPress"

    '
    ' キーダウン Form=key_dwon
    '
    Private Sub Me_KeyDown(ByVal Sender As System.Object, _
                                ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Enter moves focus like Tab. Controls named "txt特記事項" or "txt住棟メモ" are left alone so that
        ' Enter keeps its normal effect in them.
        If e.KeyCode = Keys.Enter Then
            'エンターキーはフォーカスを移動する

            Select Case Me.ActiveControl.Name
                Case "txt特記事項"
                    'フォーカス移動をしない
                Case "txt住棟メモ"
                    'フォーカス移動をしない
                Case Else
                    ' The value is True unless the modifiers are exactly Shift. Plain Enter moves
                    ' forward, Shift+Enter moves back, and Ctrl+Enter also moves forward.
                    Dim Shift As Boolean = (e.Modifiers <> Keys.Shift)
                    Me.SelectNextControl(Me.ActiveControl, Shift, True, True, True)
                    ' Marking the key handled stops the focused control from processing Enter
                    ' after focus has already moved.
                    e.Handled = True
            End Select
        End If
    End Sub

    '
    ' キー制御：1-画面キーイベント
    '
    Private Sub Me_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        ' KeyDown already moves the focus, so the carriage-return character is swallowed here as
        ' well. The same two named controls are exempt, matching Me_KeyDown.
        If e.KeyChar = Chr(Keys.Return) Then

            'エンターキーは無効（フォーカス移動を独自にに実装）

            Select Case Me.ActiveControl.Name
                Case "txt特記事項"
                    'フォーカス移動をしない
                Case "txt住棟メモ"
                    'フォーカス移動をしない
                Case Else
                    e.Handled = True
            End Select
        End If
    End Sub

#End Region
    '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
#Region "Ｗフォーム 個別項目に対する処理"

    '
    ' Ｗフォーム(現在のパスワード)：フォーカスイベント
    '
    Private Sub Txt現在パスワード_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurrentPasswordBox.GotFocus

        ' Each GotFocus handler writes a prompt for its box into the status bar, built from
        ' PasswordLabel.
        Me.StatusBarLabel.Text = "現在の" + PasswordLabel + "を入力して下さい"

    End Sub

    '
    ' Ｗフォーム(新しいパスワード):フォーカスイベント
    '
    Private Sub Txt新パスワード_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewPasswordBox.GotFocus

        Me.StatusBarLabel.Text = "新しい" + PasswordLabel + "を入力して下さい"

    End Sub

    '
    ' Ｗフォーム(再入力):フォーカスイベント
    '
    Private Sub Txt再入力_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RetypePasswordBox.GotFocus

        Me.StatusBarLabel.Text = "新しい" + PasswordLabel + "を、再入力して下さい"

    End Sub

    '
    ' Ｗフォーム(現在のパスワード):バリデーションイベント
    '
    Private Sub Txt現在パスワード_Validated(sender As Object, e As System.EventArgs) Handles CurrentPasswordBox.Validated

        ' The entry is trimmed and compared exactly with the trimmed CurrentPassword. On a
        ' mismatch the flag is left as it was, so an earlier match keeps it True, which is why the
        ' OK check compares the text again.
        If Me.CurrentPasswordBox.Text.Trim <> CurrentPassword Then

            'エラー表示
            MessageBox.Show("現在の" + PasswordLabel + "が一致しませｎ。", "", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

            '再入力
            Me.CurrentPasswordBox.Focus()
            Exit Sub
        Else
            blnPassZairyou1 = True
        End If

    End Sub
#End Region
    '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
#Region "Ｗフォーム ESC/CR 押下"

    '
    ' Ｗフォーム(現在のパスワード):ESCキー押下
    '
    Private Sub Txt現在パスワード_ESCとCR無効(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CurrentPasswordBox.KeyPress

        ' Enter (13) and Escape (27) characters are suppressed in the current-password box, so
        ' neither is inserted into or acted on by the box.
        If e.KeyChar = Chr(Keys.Enter) OrElse e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If

    End Sub

    '
    ' Ｗフォーム(新しいパスワード):ESCキー押下
    '
    Private Sub Txt新パスワード_ESCとCR無効(sender As Object, e As KeyPressEventArgs) Handles NewPasswordBox.KeyPress

        ' The same suppression for the new-password box.
        If e.KeyChar = Chr(Keys.Enter) OrElse e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    '
    ' Ｗフォーム(再入力):ESCキー押下
    '
    Private Sub Txt再入力_ESCとCR無効(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles RetypePasswordBox.KeyPress

        ' The same suppression for the retype box.
        If e.KeyChar = Chr(Keys.Enter) OrElse e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If

    End Sub

#End Region
    '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
#Region "Wフォーム：表示マスク"

    '
    ' 編集：表示マスクの制御
    '
    Private Sub Chkマスク表示しない_CheckedChanged(sender As Object, e As EventArgs) Handles MaskCheckBox.CheckedChanged
        マスク表示(Me.MaskCheckBox.Checked)
    End Sub

    '
    ' 編集：表示マスクの制御
    '
    Private Sub マスク表示(ByVal マスク消去 As Boolean)

        ' The argument is True when the mask should be removed. Chr(0) as PasswordChar shows plain
        ' text, and "*" masks every character.
        If マスク消去 Then
            'マスク表示を行わない
            Me.CurrentPasswordBox.PasswordChar = Chr(0)
            Me.NewPasswordBox.PasswordChar = Chr(0)
            Me.RetypePasswordBox.PasswordChar = Chr(0)
        Else
            'マスク表示を行う
            Me.CurrentPasswordBox.PasswordChar = "*"
            Me.NewPasswordBox.PasswordChar = "*"
            Me.RetypePasswordBox.PasswordChar = "*"
        End If
    End Sub
#End Region
    '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
#Region "Wフォーム：自動生成・再入力コピー"

    '
    ' Ｗフォーム(新しいパスワード自動生成)
    '
    Private Sub Btn5桁のパスワード自動生成_click(sender As Object, e As System.EventArgs) Handles RandomButton.Click

        'マスク表示をしないようにする
        Me.MaskCheckBox.Checked = True

        '生成する
        Dim Len As Integer = Val(Me.DigitsComboBox.Text)
        ' Len comes from Val of the combo text: "20" gives 20, and non-numeric text gives 0.
        Dim AutoPassword As String = ""

        ' Modes 1 and 11 differ from every other mode, including unknown ones, only in passing
        ' False as the fourth GenerateRandomCode argument.
        Select Case PasswordMode
            Case 0
                AutoPassword = cSystemServices.GenerateRandomCode(Len, True, True, True, True, True, False, False)
            Case 1
                AutoPassword = cSystemServices.GenerateRandomCode(Len, True, True, False, True, True, False, False)
            Case 2
                AutoPassword = cSystemServices.GenerateRandomCode(Len, True, True, True, True, True, False, False)
            Case 3
                AutoPassword = cSystemServices.GenerateRandomCode(Len, True, True, True, True, True, False, False)
            Case 11
                AutoPassword = cSystemServices.GenerateRandomCode(Len, True, True, False, True, True, False, False)
            Case 12
                AutoPassword = cSystemServices.GenerateRandomCode(Len, True, True, True, True, True, False, False)
            Case 13
                AutoPassword = cSystemServices.GenerateRandomCode(Len, True, True, True, True, True, False, False)
            Case Else
                AutoPassword = cSystemServices.GenerateRandomCode(Len, True, True, True, True, True, False, False)
        End Select

        '生成したデーターを設定
        Me.NewPasswordBox.Text = AutoPassword
        ' Both boxes get the same value, so the new/retype comparison at OK passes. The retype box
        ' is set explicitly because blnPassJidou is still False when the TextChanged fired by the
        ' previous line runs.
        Me.RetypePasswordBox.Text = AutoPassword

        ' Once set, nothing in this form clears the flag, so every later edit to the new box,
        ' including manual typing, is mirrored into the retype box.
        blnPassJidou = True

    End Sub

    '
    ' Ｗフォーム(新しいパスワード):テキスト変更イベント
    '
    Private Sub Txt新パスワード_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewPasswordBox.TextChanged

        ' This handler is wired to TextChanged despite its name, so it runs on every keystroke.
        If blnPassJidou Then
            Me.RetypePasswordBox.Text = Me.NewPasswordBox.Text
        End If

    End Sub

#End Region
    '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
#Region "Ｗフォーム：設定ボタン"

    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' ResultCode 0 tells the caller nothing was set. NewPassword may still hold a trimmed
        ' value stored by a failed OK attempt.
        ResultCode = 0
        Me.Close()
    End Sub

    '
    ' Ｗフォーム(設定ボタン):クリック
    '
    Private Sub Btn登録_click(ByVal sender As Object, ByVal e As EventArgs) Handles OkButton.Click

        ' On success the check itself sets ResultCode and closes the form, so nothing further
        ' happens here.
        Dim LovalCheckResult As Integer = WパスワードLovalCheck()

    End Sub

    '
    ' Ｗフォーム(設定ボタン):バリデーションチェック
    '
    Private Function WパスワードLovalCheck() As Integer

        ' Indx receives the Yes/No answer to the empty-password confirmation.
        Dim Indx As Integer

        '-------------------------------------------------
        'パスワード設定されている場合
        If Not blnPassZairyou1 Then

            '現在のパスワード
            MessageBox.Show("現在の" + PasswordLabel + "のチェックが、まだです。", "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

            '再入力
            Me.CurrentPasswordBox.Text = ""
            Me.CurrentPasswordBox.Focus()
            ' Every rejection returns -1 and leaves the form open with focus on the box to
            ' re-enter.
            Return -1
        End If

        '-------------------------------------------------
        '入力したデーター
        If Me.CurrentPasswordBox.Text.Trim <> CurrentPassword Then

            '現在のパスワード合致しない
            MessageBox.Show("現在の" + PasswordLabel + "が一致しません。", "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' This catches a current-password entry that was changed after it first matched. When
            ' no current password exists, the hidden box and CurrentPassword are both expected to
            ' be empty.
            Me.CurrentPasswordBox.Text = ""
            Me.CurrentPasswordBox.Focus()

            Return -1
        End If


        ' Both sides are trimmed, so "abc " and "abc" count as equal. Both boxes are cleared on a
        ' mismatch.
        If Me.NewPasswordBox.Text.Trim <> Me.RetypePasswordBox.Text.Trim Then

            'パスワード不一致
            MessageBox.Show("再入力されたパスワードが一致しません。", "", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.NewPasswordBox.Text = ""
            Me.RetypePasswordBox.Text = ""
            Me.NewPasswordBox.Focus()

            Return -1
        End If

        ' NewPassword is stored, trimmed, before the remaining checks, so the rules below test the
        ' trimmed text.
        NewPassword = Me.NewPasswordBox.Text.Trim

        '-------------------------------------------------
        ' 設定なしの場合
        If PasswordMode = 0 AndAlso NewPassword = "" Then

            Indx = MessageBox.Show("" + PasswordLabel + "が設定されていません。" + vbCrLf + vbCrLf + _
                                "よろしいですか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Error)
            ' Any answer other than Yes clears both boxes and asks again.
            If Indx <> DialogResult.Yes Then
                '再入力
                Me.NewPasswordBox.Text = ""
                Me.RetypePasswordBox.Text = ""
                Me.NewPasswordBox.Focus()

                Return -1
            End If
            ' An accepted empty password ends the dialog as a success, with NewPassword set to "".
            ResultCode = 1
            Me.Close()
            Return 1

        End If

        '-------------------------------------------------
        ' 最小文字数未満の場合
        If MinimumLength > NewPassword.Length Then

            '最小文字数
            MessageBox.Show("パスワードが短すぎます。" + vbCrLf + vbCrLf + _
                            MinimumLength.ToString + " 桁以上にして下さい。", "", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return -1
        End If

        '-------------------------------------------------
        ' 規則に合わない場合
        Dim FahReason As String = ""
        ' The rule check depends on PasswordMode, and the message shown is whatever FahReason
        ' holds after the call.
        If cPassword.ValidatePassword(PasswordMode, Me.NewPassword, FahReason) = False Then

            '規則
            MessageBox.Show(FahReason + vbCrLf, "", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return -1
        End If

        ' Reaching this point means every check passed, so the caller reads ResultCode 1 and the
        ' trimmed NewPassword.
        ResultCode = 1
        Me.Close()

        Return 1

    End Function

#End Region
End Class
