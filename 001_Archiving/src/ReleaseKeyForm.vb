''' <summary>
''' A dialog that collects a name and a four-part key, or a user ID and password when IsAuthMode is
''' set, and hands them back to the caller through public fields. The caller fills fields such as
''' ProductName, IsAuthMode, MessageText, InfoText and PasswordCheck before showing the form, and
''' Load copies them into the labels. RegisterButton stores the trimmed name and the joined key and
''' sets Result to 1, while CancelButton sets Result to 0. The key handlers let Enter move focus
''' between controls.
''' </summary>
Friend Class ReleaseKeyForm
    Public RegisteredBy As String = ""
    Public InstallDate As String = ""
    Public UserName As String = ""
    Public ReleaseKey As String = ""
    Public ProductName As String = ""
    Public MessageText As String = ""
    Public OkMessageText As String = ""
    Public InfoText As String = ""
    ''' <summary>
    ''' Only RegisterButton sets this to 1; closing the window any other way leaves it at its prior
    ''' value.
    ''' </summary>
    Public Result As Integer = 0
    ''' <summary>
    ''' Compared with the trimmed NameBox text whenever NameBox is validated; a match masks the four
    ''' key boxes.
    ''' </summary>
    Public PasswordCheck As String = ""
    ''' <summary>
    ''' Read only in Load, so it must be set before the form is shown.
    ''' </summary>
    Public IsAuthMode As Boolean = False

    Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub
#Region "おまじない"

#End Region

#Region "Formのイベント"
    ''' <summary>
    ''' Centers the form in the working area with integer division, e.g. width 1920 and form width
    ''' 600 give x = (1920 - 600) \ 2 = 660.
    ''' </summary>
    Private Sub ReleaseKeyForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DispWidth As Integer
        Dim DispHeight As Integer
        Dim version As System.Version = My.Application.Info.Version

        DispWidth = System.Windows.Forms.SystemInformation.WorkingArea.Width
        DispHeight = System.Windows.Forms.SystemInformation.WorkingArea.Height
        With Me
            .Location = New Point((DispWidth - Me.Width) \ 2, (DispHeight - Me.Height) \ 2)
            .KeyPreview = True
            If IsAuthMode = False Then
                Me.Text = ProductName & " 解除キー登録画面"
                TitleLabel.Text = "解除キー登録画面"
                NameLabel.Text = "名称"
                KeyLabel.Text = "解除キー"
                InfoLabel.Text = "解除キー登録画面です。"
            Else
                Me.Text = ProductName & " 認証登録画面"
                TitleLabel.Text = "アプリ 認証登録画面"
                NameLabel.Text = "UserID"
                KeyLabel.Text = "PassWord"
                InfoLabel.Text = "アプリ認証登録画面です。"
            End If

            ' The input boxes are cleared on every load, so text from an earlier showing of the
            ' same instance is discarded.
            NameBox.Text = ""
            ReleaseKeyBox1.Text = ""
            ReleaseKeyBox2.Text = ""
            ReleaseKeyBox3.Text = ""
            ReleaseKeyBox4.Text = ""

            RegisteredByLabel.Text = ""
            InstallDateLabel.Text = ""
            OkMessageLabel.Text = OkMessageText
            BuildLabel.Text = "B= " & System.Reflection.Assembly.GetExecutingAssembly().ImageRuntimeVersion
            MachineLabel.Text = "M= " & System.Runtime.InteropServices.RuntimeEnvironment.GetSystemVersion()

            ' Caller texts replace the defaults only when non-empty; RegisteredBy and InstallDate
            ' are trimmed first, so whitespace-only values leave those labels blank.
            If Not MessageText = "" Then
                MessageLabel.Text = MessageText
            End If
            If Not InfoText = "" Then
                InfoLabel.Text = InfoText
            End If
            If Not RegisteredBy.Trim = "" Then
                RegisteredByLabel.Text = RegisteredBy
            End If
            If Not InstallDate.Trim = "" Then
                InstallDateLabel.Text = InstallDate
            End If
        End With
    End Sub
    ''' <summary>
    ''' KeyPreview, set in Load, lets the form see Enter before the focused control. Enter moves to
    ''' the next tab stop and Shift+Enter to the previous one, wrapping at the ends, except on the
    ''' two named text boxes, which keep Enter.
    ''' </summary>
    Private Sub ReleaseKeyForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Const PREV As Boolean = False
        Const [NEXT] As Boolean = True
        Dim moveFrontAhead As Boolean
        If e.KeyCode = Keys.Enter Then
            '指定キーによって移動方向を設定する
            Select Case Me.ActiveControl.Name
                Case "txt特記事項"
                    Exit Sub
                Case "txt住棟メモ"
                    Exit Sub
                Case Else
                    moveFrontAhead = If(e.Modifiers = Keys.Shift, PREV, [NEXT])   'Shiftなら前のコントロールへ戻る
                    Call Me.SelectNextControl(Me.ActiveControl, moveFrontAhead, True, True, True)
                    e.Handled = True
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Drops the Enter character so it does not reach the control after KeyDown has moved focus; it
    ''' uses the same exemptions as KeyDown.
    ''' </summary>
    Private Sub ReleaseKeyForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            Select Case Me.ActiveControl.Name
                Case "txt特記事項"      'TextBoxでEnter入力を許可する
                    Exit Sub
                Case "txt住棟メモ"
                    Exit Sub
                Case Else
                    e.Handled = True    '入力をキャンセル
            End Select
        End If
    End Sub

#End Region

#Region "Public Function"

#End Region

#Region "Button"
    ''' <summary>
    ''' The key is the four trimmed parts joined in order, e.g. "AB" + "" + "CD" + "EF" gives
    ''' "ABCDEF"; empty or short parts are not rejected here.
    ''' </summary>
    Private Sub RegisterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterButton.Click
        Result = 1
        UserName = NameBox.Text.Trim
        ReleaseKey = ReleaseKeyBox1.Text.Trim + ReleaseKeyBox2.Text.Trim + ReleaseKeyBox3.Text.Trim + ReleaseKeyBox4.Text.Trim
        Me.Close()
    End Sub
#End Region

#Region "TextBox"
    ''' <summary>
    ''' Trimming when focus leaves makes the box show the same text that RegisterButton will join.
    ''' </summary>
    Private Sub ReleaseKeyBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReleaseKeyBox1.Validated
        ReleaseKeyBox1.Text = ReleaseKeyBox1.Text.Trim
    End Sub
    Private Sub ReleaseKeyBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReleaseKeyBox2.Validated
        ReleaseKeyBox2.Text = ReleaseKeyBox2.Text.Trim
    End Sub
    Private Sub ReleaseKeyBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReleaseKeyBox3.Validated
        ReleaseKeyBox3.Text = ReleaseKeyBox3.Text.Trim
    End Sub
    Private Sub ReleaseKeyBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReleaseKeyBox4.Validated
        ReleaseKeyBox4.Text = ReleaseKeyBox4.Text.Trim
    End Sub
    ''' <summary>
    ''' Masking is decided again each time NameBox is validated, so changing the name can switch it
    ''' on or off.
    ''' </summary>
    Private Sub NameBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles NameBox.Validated
        If PasswordCheck = NameBox.Text.Trim Then
            ReleaseKeyBox1.PasswordChar = "*"
            ReleaseKeyBox2.PasswordChar = "*"
            ReleaseKeyBox3.PasswordChar = "*"
            ReleaseKeyBox4.PasswordChar = "*"
        Else
            ReleaseKeyBox1.PasswordChar = ""
            ReleaseKeyBox2.PasswordChar = ""
            ReleaseKeyBox3.PasswordChar = ""
            ReleaseKeyBox4.PasswordChar = ""
        End If

    End Sub
#End Region

#Region "Label"
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisteredByLabel.Click

    End Sub
#End Region

#Region "各種関数"
    ''' <summary>
    ''' Result 0 lets the caller tell a cancel apart from a registration.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Result = 0
        Me.Close()
    End Sub

#End Region


End Class
