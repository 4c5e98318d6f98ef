' Shows a small fixed-size window pinned to the top of the primary screen, at its left or right
' edge depending on the saved batch mode; the close button only closes it.
Option Strict Off
Option Explicit On

Public Class BatchProgressForm

    Private Const FormWidth As Integer = 61
    Private Const FormHeight As Integer = 14

    Public Sub New()
        InitializeComponent()
        AddHandler CloseButton.Click, AddressOf CloseButton_Click
    End Sub

    Private Sub FrmBatProcess_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim desktopHeight As Integer = Screen.PrimaryScreen.Bounds.Height
        Dim desktopWidth As Integer = Screen.PrimaryScreen.Bounds.Width
        Me.Top = 0

        ' Only mode 1 uses the left edge; otherwise, on a 1920-wide screen, Left = 1920 - 61 =
        ' 1859.
        If AppSettings.ActiveOptions.BatProcessMode = 1 Then
            Me.Left = 0                  '//クライアント位置に設定
        Else
            Me.Left = desktopWidth - FormWidth
        End If
        Me.Width = FormWidth
        Me.Height = FormHeight

    End Sub

    Private Sub CloseButton_Click(sender As System.Object, e As System.EventArgs)
        Me.Close()
    End Sub

End Class
