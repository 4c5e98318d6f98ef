''' <summary>
''' Test form whose button handlers each run one part of the application on its own. One handler
''' shows the password dialog modally and echoes its outputs in a message box. Another looks up the
''' latest file date, and another opens the maintenance form modally. Loading the form fills labels
''' with license values and colours the double buttons.
''' </summary>
Public Class TestForm

    Dim fileWork As FileManager = New FileManager

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    Private Sub PasswordDoubleButton_Click(sender As System.Object, e As System.EventArgs) Handles PasswordDoubleButton.Click
        ' The prompt and the re-entry flag are set on the default form instance before ShowDialog.
        ' After the dialog closes, that same instance still holds Result, Password1 and Password2
        ' for the message box.
        My.Forms.DoublePasswordForm.PasswordPrompt = "パスワードを入力して下さい。"
        My.Forms.DoublePasswordForm.ReenterEnabled = False
        My.Forms.DoublePasswordForm.ShowDialog()
        Call System.Windows.Forms.MessageBox.Show("rt=" & CStr(My.Forms.DoublePasswordForm.Result) & vbCrLf & _
                    "Pw1=" & My.Forms.DoublePasswordForm.Password1 & vbCrLf & _
                    "Pw2=" & My.Forms.DoublePasswordForm.Password2, "", MessageBoxButtons.OK, MessageBoxIcon.None)
    End Sub

    Private Sub Frm_Test_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Each label shows what GetSerialNumber returns for its index: 1, 2 and 3 here, then 98
        ' and 99 below.
        Parameters01Label.Text = LicenseStore.GetSerialNumber(1)
        Parameters02Label.Text = LicenseStore.GetSerialNumber(2)
        Parameters03Label.Text = LicenseStore.GetSerialNumber(3)

        ParametersFsLabel.Text = LicenseStore.GetSerialNumber(98)
        ParametersYmLabel.Text = LicenseStore.GetSerialNumber(99)

        DoubleButton0.BackColor = Color.MistyRose
        DoubleButton1.BackColor = Color.BlanchedAlmond
        DoubleButton1_2.BackColor = Color.Linen
        DoubleButton2.BackColor = Color.LightGoldenrodYellow
        DoubleButton3.BackColor = Color.Ivory
        DoubleButton4.BackColor = Color.White
        DoubleButton5.BackColor = Color.Azure
        DoubleButton6.BackColor = Color.LightCyan
        DoubleButton7.BackColor = Color.GreenYellow

    End Sub


    Private Sub MaxFileDateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxFileDateButton.Click
        Dim dt As Date = New DateTime()     '最終更新日格納ワーク
        Dim sTekiyou As String = ""
        ' The value returned for argument 200 replaces dt's initial empty DateTime.
        dt = AppStartup.GetLatestFileDate(200)

    End Sub

    Private Sub InternetAuthButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InternetAuthButton.Click
        ' Modal, so this form waits until the maintenance form closes.
        Call My.Forms.SetPwMaintenanceForm.ShowDialog()
    End Sub
End Class
