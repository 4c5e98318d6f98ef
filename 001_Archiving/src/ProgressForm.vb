''' <summary>
''' Shows a topmost, non-activating status window near the top of the working area; callers set
''' WaitingMessage and StatusText before Load, which copies them into the labels and title.
''' </summary>
Public Class ProgressForm
    Friend WaitingMessage As String = "通信中。暫くお待ち下さい。。。。"
    Friend StatusText As String = ""

    Private Sub Frm_Status_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim windowWidth As Integer = System.Windows.Forms.SystemInformation.WorkingArea.Width
        Dim windowHeigth As Integer = System.Windows.Forms.SystemInformation.WorkingArea.Height

        '画面位置
        Me.Location = New System.Drawing.Point((windowWidth - Me.Width) / 2, 20)
        Me.Text = "作業中。。"
        '最前面表示
        Me.TopMost = True
        Me.TitleLabel.Text = WaitingMessage
        Me.TitleLabel.Refresh()

        Me.StatusLabel.Text = StatusText
        ' Overwrites the title set above, so an empty StatusText leaves a blank title.
        Me.Text = StatusText

        Me.Refresh()
        ' Pumps pending messages so the labels paint before Load returns.
        System.Windows.Forms.Application.DoEvents()
    End Sub


    ''' <summary>
    ''' The window is shown without taking focus from the window doing the work.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get

    End Property

End Class
