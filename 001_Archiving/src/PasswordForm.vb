' Shows a password prompt that the caller configures through its public fields before showing it.
' On load, those fields set the title, the two messages, the label colors, the error styling and
' whether the reset button is visible. The form closes in one of three ways, and each sets Result.
' Cancel clears Password and sets Result to 0. OK or Enter stores the trimmed text and sets Result
' to 1. Reset sets Result to 9. The caller reads Password and Result once the form has closed.
Partial Public Class PasswordForm

    Public Title As String = "パスワード入力"
    Public Message As String = "パスワードを入力して下さい。"
    Public SubMessage As String = ""
    Public IsError As Boolean = False
    Public ShowReset As Boolean = False
    Public Mode As Integer = 0
    Public Password As String = ""
    ''' <summary>
    ''' Starts at 0, so closing the window without any button keeps 0 unless an earlier use of this
    ''' instance set something else.
    ''' </summary>
    Public Result As Integer = 0

    Dim Utilities As New AppUtilities

    Public Sub New()
        InitializeComponent()
        ' ResetButton has no Handles clause, so its click handler is attached here.
        AddHandler ResetButton.Click, AddressOf ResetButton_Click
    End Sub

    Private Sub PasswordForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Utilities.CenterForm(Me, 1)
        Me.Text = Title

        Dim UseColor_F As Color
        Dim UseColor_B As Color

        Dim Options As AppSettings.CompressOptions = New AppSettings.CompressOptions
        ' These loaded options only matter for Mode 0 and unrecognised modes, which use the
        ' configured menu bar colors.
        AppSettings.LoadFallbackOptions(Options)

        ' Mode 1 gives dark text on orange and Mode 2 gives white text on red. Any other value
        ' falls back to the configured colors.
        Select Case Mode
            Case 0
                UseColor_F = Color.FromArgb(Options.MenuBarForeRed, Options.MenuBarForeGreen, Options.MenuBarForeBlue)
                UseColor_B = Color.FromArgb(Options.MenuBarBackRed, Options.MenuBarBackGreen, Options.MenuBarBackBlue)
            Case 1
                UseColor_F = Color.FromArgb(&H40, &H40, &H40) '黒
                UseColor_B = Color.FromArgb(&HE4, &HC0, &H5B) 'オレンジ
            Case 2
                UseColor_F = Color.FromArgb(&HFF, &HFF, &HFF)
                UseColor_B = Color.FromArgb(&HF8, &H6, &H6)
            Case Else
                UseColor_F = Color.FromArgb(Options.MenuBarForeRed, Options.MenuBarForeGreen, Options.MenuBarForeBlue)
                UseColor_B = Color.FromArgb(Options.MenuBarBackRed, Options.MenuBarBackGreen, Options.MenuBarBackBlue)
        End Select
        DescriptionLabel.Text = Message
        SubDescriptionLabel.Text = SubMessage


        ' A blank message gets a transparent background so that no empty colored bar shows.
        If DescriptionLabel.Text.Trim <> "" Then
            DescriptionLabel.ForeColor = UseColor_F
            DescriptionLabel.BackColor = UseColor_B
        Else
            DescriptionLabel.BackColor = Color.Transparent
        End If
        If SubDescriptionLabel.Text.Trim <> "" Then
            SubDescriptionLabel.ForeColor = UseColor_F
            SubDescriptionLabel.BackColor = UseColor_B
        Else
            SubDescriptionLabel.BackColor = Color.Transparent
        End If

        ' This runs after the Mode colors, so error styling overrides them with red text and no
        ' background.
        If IsError = True Then
            DescriptionLabel.ForeColor = Color.Red
            SubDescriptionLabel.ForeColor = Color.Red

            DescriptionLabel.BackColor = Color.Transparent
            SubDescriptionLabel.BackColor = Color.Transparent
        End If

        ResetButton.Visible = ShowReset
        ' Cleared on every load so that a reused instance never shows an earlier entry.
        PasswordBox.Text = ""

    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Password = ""
        Result = 0

        Me.Close()
    End Sub

    Private Sub PasswordBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PasswordBox.KeyPress

        'Enterキーで入力無効
        If e.KeyChar = Chr(13) OrElse e.KeyChar = Chr(27) Then e.Handled = True

        ' Enter submits directly, so the OK button does not need to be the form's accept button.
        If e.KeyChar = Chr(13) Then
            ButtonOK_Click()
        End If

    End Sub
    Private Sub PasswordBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            ButtonOK_Click()
        End If
    End Sub
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ButtonOK_Click()
    End Sub
    Private Sub ButtonOK_Click()
        ' Leading and trailing spaces are dropped. An empty box still returns Result 1 with an
        ' empty Password.
        Password = PasswordBox.Text.Trim
        Result = 1

        Me.Close()
    End Sub

    Private Sub ResetButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' 9 or more asks the caller to reset the settings (AppStartup).
        Result = 9

        Me.Close()
    End Sub

    Private Sub PasswordBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasswordBox.TextChanged
    End Sub
End Class
