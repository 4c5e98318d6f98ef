''' <summary>
''' A modal text editor dialog that hands text to and from its caller through the Content and Result
''' fields. ShowEditor sets the public fields and calls ShowDialog. The Load handler restores the
''' saved bounds under a key built from the form name and KeySuffix, fills the text box, resets
''' Result and hides menus according to HideNavigation. Menu handlers set Result and Content and
''' then close the form; FormClosing asks for confirmation only for cancel-type closes and then
''' saves the position. The filename field is shared by open, drag-drop, save and save-as, and files
''' are read and written as shift_jis.
''' </summary>
Public Class TextEditorForm
    Private utilities As New AppUtilities
    ''' <summary>
    ''' Used to overwrite the current file on Save and to read a dropped file.
    ''' </summary>
    Private textFile As New FileManager

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' The bottom Cancel button shares the cancel menu handler, so it also clears Content and
        ' goes through the close confirmation.
        AddHandler CancelButton.Click, AddressOf CancelMenuItem_Click
    End Sub

#Region " 返り値"
    '----------------
    ' 返り値
    '
    Public Function ShowEditor(ByRef strList As String, Optional titlename As String = "", Optional Wsize As Integer = 1000, Optional Hsize As Integer = 700) As Integer
        ' These fields are read by the Load handler, which runs inside ShowDialog, so they must be
        ' assigned before the dialog is shown.
        Me.Content = strList
        Me.KeySuffix = titlename
        Me.DefaultWidth = Wsize
        Me.DefaultHeight = Hsize

        Me.ShowDialog()

        ' Only Back (1) and Run (9) copy the edited text back. Cancel (0) leaves the caller's
        ' string untouched; for example, after Run the caller receives the text box contents and
        ' 9.
        If Me.Result > 0 Then

            strList = Me.Content

        End If

        ShowEditor = Me.Result
        Return ShowEditor

    End Function
#End Region

#Region " フォームロード時"

    Public Title As String = "Text Editor"
    Public Const ResultCancel As Integer = 0           ' キャンセル
    Public Const ResultBack As Integer = 1             ' 戻る
    Public Const ResultRun As Integer = 9              ' 実行

    Public AppName As String = My.Application.Info.AssemblyName
    ''' <summary>
    ''' Load replaces this with the form name plus KeySuffix, so callers that pass different
    ''' titlename values keep separate saved bounds.
    ''' </summary>
    Private position As String = Me.Name
    Public KeySuffix As String = ""

    Public DefaultWidth As Integer = 700            'フォーム幅　初期値
    Public DefaultHeight As Integer = 500           'フォーム高さ 初期値

    Public FontSize As Integer = 11       ' 表示サイズ

    Public HideNavigation As Boolean = False   ' Falseでキャンセルメニューを隠し、Trueでファイル・戻るメニューを隠す。
    Public Content As String = ""         ' テキストデータ受渡し
    Public Result As Integer = 0          ' 返り値

    Private Sub TextEditorForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' With KeySuffix "Log", bounds are stored under the form name followed by "Log".
        position = Me.Name & KeySuffix

        AppStartup.Registry.RestoreFormBounds(Me, AppName, position, DefaultWidth, DefaultHeight, 0, 0)

        Me.Text = Title

        txtSetting()


        Me.EditorTextBox.Text = Content


        ' フォントの指定
        Me.EditorTextBox.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", (FontSize))

        ' Resetting to 0 means any close that does not come through Run or Back counts as a cancel
        ' and triggers the confirmation prompt.
        Result = 0

        ' メニューの表示判断
        If HideNavigation = False Then
            Me.CancelMenuItem.Available = False
        Else
            Me.FileMenuItem.Available = False
            Me.BackMenuItem.Available = False
        End If


    End Sub
#End Region

#Region " フォームクローズ時"
    Private Sub TextEditorForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing


        'キャンセルによる戻るならダイアログ確認
        If Result = ResultCancel Then

            'ダイヤログ確認する
            If (MessageBox.Show("閉じますか?", "確認", MessageBoxButtons.YesNo) = DialogResult.No) Then
                '[いいえ]がクリックされたとき
                e.Cancel = True   'フォームを閉じない
                ' Returning here also skips saving the form position.
                Exit Sub
            End If

        End If

        Form_clear()

        'フォーム位置を保存する
        AppStartup.Registry.SaveFormPosition(Me, AppName, position)

    End Sub
#End Region

#Region " 個別"

    Private Sub txtSetting()

    End Sub

#End Region

#Region " 新しいフォームの移動・サイズ変更"

    '--------------------------------------------------------------------------------------
    '名称      :新しいフォームの移動・サイズ変更
    '機能説明  :新しいフォームのコントロール位置を調整する
    '備考      :
    '--------------------------------------------------------------------------------------
    Private Sub Form_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Dim frmSize As Size

        ' A minimized form has a collapsed client area, and the arithmetic below would then
        ' produce negative sizes.
        If (Me.WindowState = FormWindowState.Minimized) Then
            Exit Sub
        End If

        ' For example, with a 1000x700 client area and a 24-pixel menu, the text box spans tops 26
        ' to 671 (height 645). The status label sits at top 674 with width 912, and the 84-wide
        ' button starts at left 914.
        Dim MenuStripHeight As Integer = Me.MainMenu.Height
        frmSize = Me.ClientSize

        ' コントロールサイズ
        Me.StatusLabel.Top = frmSize.Height - MenuStripHeight - 2
        Me.StatusLabel.Left = 2
        Me.StatusLabel.Width = frmSize.Width - 4 - 84
        Me.StatusLabel.Height = 23

        Me.CancelButton.Top = frmSize.Height - MenuStripHeight - 2
        Me.CancelButton.Left = Me.StatusLabel.Width + 2
        Me.CancelButton.Width = 84
        Me.CancelButton.Height = 23

        Me.EditorTextBox.Top = MenuStripHeight + 2
        Me.EditorTextBox.Left = 2
        Me.EditorTextBox.Width = frmSize.Width - (4)
        Me.EditorTextBox.Height = frmSize.Height - (MenuStripHeight + 2) - 2 - 25 - 2

        ' These calls force a repaint while the user drags the window edge, so the new layout
        ' shows immediately.
        Refresh()
        Application.DoEvents()

    End Sub

#End Region

#Region " オブジェクト開放処理 "

    Private Sub Form_clear()

    End Sub
#End Region

#Region "メニューの編集"

    ' 実行
    Private Sub RunMenuItem_Click(sender As Object, e As EventArgs) Handles RunMenuItem.Click
        Result = ResultRun
        Content = Me.EditorTextBox.Text
        Me.Close()
    End Sub

    ' クリア
    Private Sub ClearMenuItem_Click(sender As Object, e As EventArgs) Handles ClearMenuItem.Click
        Me.temptext = Me.EditorTextBox.Text ' テキスト一時保存
        Me.EditorTextBox.Text = ""
    End Sub


    ' 戻る
    Private Sub BackMenuItem_Click(sender As Object, e As EventArgs) Handles BackMenuItem.Click
        Result = ResultBack
        Content = Me.EditorTextBox.Text
        Me.Close()
    End Sub

    ' キャンセル
    Private Sub CancelMenuItem_Click(sender As Object, e As EventArgs) Handles CancelMenuItem.Click
        Result = ResultCancel
        Content = ""
        Me.Close()
    End Sub

    ' 置換
    Private Sub ReplaceMenuItem_Click(sender As Object, e As EventArgs) Handles ReplaceMenuItem.Click
        Dim dialog As New ReplaceDialog
        ' The dialog is modeless and edits EditorTextBox directly through this reference.
        dialog._targetTextBox = EditorTextBox
        dialog._startIndex = 1
        'フォームの表示
        dialog.Show()

    End Sub

    ' 新規作成
    Private Sub NewMenuItem_Click(sender As Object, e As EventArgs) Handles NewMenuItem.Click
        ' Clearing filename makes the next Save fall through to Save As.
        filename = ""
        EditorTextBox.Text = ""
    End Sub

    ' 開く
    Private Sub OpenMenuItem_Click(sender As Object, e As EventArgs) Handles OpenMenuItem.Click

        Dim ofd As New OpenFileDialog()

        If ofd.ShowDialog() = DialogResult.OK Then
            'OKボタンがクリックされたとき
            'テキストボックスのTextプロパティを変更する

            Dim stm As System.IO.Stream = ofd.OpenFile()

            If (Not (stm Is Nothing)) Then

                ' The file is decoded as shift_jis, and its path is kept so that a later Save
                ' overwrites it.
                Dim sr As New System.IO.StreamReader(stm, System.Text.Encoding.GetEncoding("shift_jis"))

                EditorTextBox.Text = sr.ReadToEnd
                filename = ofd.FileName

                'コントロールを閉じる
                sr.Close()
                stm.Close()

            End If

        End If

    End Sub
    '上書き保存
    Private filename As String = ""
    Private temptext As String = ""
    Private Sub SaveMenuItem_Click(sender As Object, e As EventArgs) Handles SaveMenuItem.Click

        ' An empty or whitespace-only filename means no file has been opened or saved yet.
        If filename.Trim = "" Then    ' 上書きではなく　新規作成になる
            F名前を付けて保存()
        Else

            textFile.WriteTextSjisWithRetry(filename, Me.EditorTextBox.Text, False, "shift_jis")

        End If


    End Sub
    Private Sub SaveAsMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsMenuItem.Click

        Call F名前を付けて保存()

    End Sub
    ''' <summary>
    ''' Returns 1 even when the dialog is dismissed, and -1 after showing any exception. The callers
    ''' ignore the value.
    ''' </summary>
    Private Function F名前を付けて保存() As Integer
        Try

            Dim sfd As New SaveFileDialog()

            If sfd.ShowDialog() = DialogResult.OK Then
                'OKボタンがクリックされたとき
                Dim stm As System.IO.Stream = sfd.OpenFile()

                If (Not (stm Is Nothing)) Then

                    Dim sw As New System.IO.StreamWriter(stm, System.Text.Encoding.GetEncoding("shift_jis"))

                    sw.Write(Me.EditorTextBox.Text)

                    'コントロールを閉じる
                    sw.Close()
                    stm.Close()
                    ' filename is updated only after the write has finished, so an exception
                    ' during the write keeps the previous target.
                    filename = sfd.FileName
                End If
            End If

            Return 1

        Catch ex As Exception
            MsgBox(ex.ToString)
            Return -1
        End Try
    End Function

    ' 編集終了
    Private Sub ExitMenuItem_Click(sender As Object, e As EventArgs) Handles ExitMenuItem.Click
        ' Behaves like Cancel, so the confirmation prompt appears and no text is returned.
        Result = ResultCancel
        Content = ""
        Me.Close()

    End Sub

#End Region

#Region "ドラッグアンドドロップによるファイルの読込み"

    Private Sub EditorTextBox_DragEnter(sender As Object, e As DragEventArgs) Handles EditorTextBox.DragEnter
        ' Only file drops are accepted; any other dragged data shows the no-drop cursor.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub EditorTextBox_DragDrop(sender As Object, e As DragEventArgs) Handles EditorTextBox.DragDrop
        ' Only the first dropped file is read, and it becomes the target for the next Save.
        filename = CStr(e.Data.GetData(DataFormats.FileDrop)(0))
        Me.EditorTextBox.Text = textFile.ReadTextSjis(filename, "shift_jis", Nothing)
    End Sub
#End Region

    Private Sub EditorTextBox_TextChanged(sender As Object, e As EventArgs) Handles EditorTextBox.TextChanged

    End Sub

End Class
