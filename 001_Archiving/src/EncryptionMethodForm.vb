' Displays a dialog that is centred through AppUtilities when it loads and closes when its close
' button is clicked.
Partial Public Class EncryptionMethodForm

    Private utilities As New AppUtilities
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        AddHandler CloseButton.Click, AddressOf CloseButton_Click
    End Sub
    Private Sub EncryptionMethodForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        utilities.CenterForm(Me, 1)
    End Sub

    ''' <summary>
    ''' With no Handles clause, this runs only because the constructor attaches it to
    ''' CloseButton.Click after InitializeComponent.
    ''' </summary>
    Private Sub CloseButton_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

End Class
