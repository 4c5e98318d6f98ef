''' <summary>
''' A find-and-replace dialog that edits another form's TextBox, which the caller must assign to
''' _targetTextBox before the dialog loads. intLastReplace carries the zero-based index of the
''' current match between handlers, with -1 meaning none yet. Next Search moves it forward, and
''' Replace acts only on the match at that index before moving on. Replace All rewrites the whole
''' text and parks the index at the end. Undo restores the text captured at load and resets the
''' index. The replace buttons stay disabled until the checkbox is ticked.
''' </summary>
Public Class ReplaceDialog
    ''' <summary>
    ''' Load reads its Text, so it must be set before the form is shown; every button handler then
    ''' selects or rewrites inside it.
    ''' </summary>
    Public _targetTextBox As System.Windows.Forms.TextBox
    Public _startIndex As Integer = 0
    ''' <summary>
    ''' The position label shows this value plus one, so the -1 start state displays as 0.
    ''' </summary>
    Private intLastReplace As Integer = -1
    Private strEditorText As String = ""
    ''' <summary>
    ''' Undo restores this snapshot, so it discards every replacement made since the dialog loaded,
    ''' not just the last one.
    ''' </summary>
    Private strEditorTextBefore As String = ""

    Private obj As New AppUtilities

    ''-------------------------------------------------------------------
    ''　フォームロード
    ''-------------------------------------------------------------------
    Private Sub FrmTextEditorReplace_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        obj.CenterForm(Me, _startIndex) 'Windowの位置を設定する
        Me.Text = "文字列置換   "
        Me.KeyPreview = True
        strEditorTextBefore = _targetTextBox.Text
        ' Calling 置換ボタン制御 directly afterwards sets the buttons even if this assignment raised no
        ' CheckedChanged event.
        ReplaceCheckBox.Checked = False
        置換ボタン制御()

        Me.SearchPositionLabel.Text = "検索位置 " & CStr(intLastReplace + 1)

    End Sub


    ''-------------------------------------------------------------------
    ''　フォームの閉じる
    ''-------------------------------------------------------------------
    Private Sub FrmTextEditorReplace_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' This runs on every close, whether from the title bar or from code; answering No cancels
        ' the close.
        Dim intMsgResult As Integer = MessageBox.Show("閉じますか?", "確認", MessageBoxButtons.YesNo)
        If intMsgResult = Windows.Forms.DialogResult.No Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub


    ''-------------------------------------------------------------------
    ''　フォームの上でキーが押されたときに実行する処理
    ''-------------------------------------------------------------------
    Private Sub FrmEditText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim 次へ As Boolean
            ' Enter moves focus to the next control, and Shift+Enter to the previous one, except
            ' when focus is in one of the two named controls, where Enter is left to that control.
            Select Case Me.ActiveControl.Name
                Case "txt特記事項"
                    Exit Sub
                Case "txt住棟メモ"
                    Exit Sub
                Case Else
                    次へ = e.Modifiers <> Keys.Shift
                    Me.SelectNextControl(Me.ActiveControl, 次へ, True, True, True)
                    e.Handled = True        'TextBoxでバックスペースが効かなくなるけど警告音はしない。
            End Select
        End If
    End Sub


    ''-------------------------------------------------------------------
    ''　フォームの上でキーが押されて押して離されたときに実行する処理
    ''-------------------------------------------------------------------
    Private Sub FrmEditText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' This matches the KeyDown handler: swallowing the carriage-return character stops the
        ' beep in the same controls whose focus KeyDown moves on.
        If e.KeyChar = ControlChars.Cr Then
            Select Case Me.ActiveControl.Name
                Case "txt特記事項"
                    Exit Sub
                Case "txt住棟メモ"
                    Exit Sub
                Case Else
                    e.Handled = True        '音を消す
            End Select
        End If
    End Sub

    ''-------------------------------------------------------------------
    ''　次検索
    ''-------------------------------------------------------------------
    Private Sub btn次検索_Click(sender As Object, e As EventArgs) Handles NextSearchButton.Click
        Dim strSerch As String = ""
        Dim strRep As String = ""
        Dim intLoc As Integer = 0

        strSerch = SearchWordBox.Text.Trim
        strRep = ReplaceWordBox.Text.Trim

        If strSerch = "" Then Exit Sub
        ' The search starts one past the last match, so repeated clicks walk forward, ignoring
        ' case. For "aXbxc" and "x", the first click finds 1, the next finds 3, and the third gets
        ' -1, shows the message and keeps intLastReplace at 3.
        intLoc = _targetTextBox.Text.IndexOf(strSerch, intLastReplace + 1, StringComparison.OrdinalIgnoreCase)
        If intLoc >= 0 Then
            ' Keeping HideSelection off leaves the highlight visible while focus stays on this
            ' dialog.
            _targetTextBox.HideSelection = False
            _targetTextBox.SelectionStart = intLoc
            _targetTextBox.SelectionLength = strSerch.Length
            intLastReplace = intLoc
        Else
            MessageBox.Show("これ以上、検索文字列はありません。", "文字列検索", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        SearchPositionLabel.Text = "検索位置 " & CStr(intLastReplace + 1)

    End Sub

    ''-------------------------------------------------------------------
    ''　置換
    ''-------------------------------------------------------------------
    Private Sub btn置換_Click(sender As Object, e As EventArgs) Handles ReplaceButton.Click
        Dim intLoc As Integer = 0
        Dim strSerch As String = ""
        Dim strRep As String = ""
        Dim strWkPrev As String = ""
        Dim strWkAfter As String = ""

        strSerch = SearchWordBox.Text.Trim
        strRep = ReplaceWordBox.Text.Trim

        If strSerch = "" Then Exit Sub
        ' Replace works only after Next Search has found a match, and only if the text at that
        ' index still matches; the target may have been edited meanwhile. Otherwise it does
        ' nothing.
        If intLastReplace < 0 Then Exit Sub
        If intLastReplace + strSerch.Length > _targetTextBox.Text.Length OrElse
            String.Compare(_targetTextBox.Text, intLastReplace, strSerch, 0, strSerch.Length, StringComparison.OrdinalIgnoreCase) <> 0 Then Exit Sub

        strEditorText = _targetTextBox.Text

        '置換
        strWkPrev = _targetTextBox.Text.Substring(0, intLastReplace)
        ' Mid is 1-based, so the text after the match starts at intLastReplace + length + 1. For
        ' "abcXYdef" with a match of "xy" at 3, the prefix is "abc" and Mid(text, 6, 3) gives
        ' "def". The match was checked above to still sit at intLastReplace.
        strWkAfter = Mid(_targetTextBox.Text, intLastReplace + strSerch.Length + 1, _targetTextBox.Text.Length - (intLastReplace + strSerch.Length))
        _targetTextBox.Text = strWkPrev & strRep & strWkAfter

        ' Searching resumes after the inserted replacement, so a replacement that contains the
        ' search word is not matched again. Replacing "a" with "aa" at 0 searches from index 2.
        intLoc = _targetTextBox.Text.IndexOf(strSerch, intLastReplace + strRep.Length, StringComparison.OrdinalIgnoreCase)
        If intLoc >= 0 Then
            _targetTextBox.HideSelection = False
            _targetTextBox.SelectionStart = intLoc
            _targetTextBox.SelectionLength = strSerch.Length
            intLastReplace = intLoc
        Else
            MessageBox.Show("これ以上、検索文字列はありません。", "文字列検索", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        SearchPositionLabel.Text = "検索位置 " & CStr(intLastReplace + 1)

    End Sub

    ''-------------------------------------------------------------------
    ''　全置換
    ''-------------------------------------------------------------------
    Private Sub btn全置換_Click(sender As Object, e As EventArgs) Handles ReplaceAllButton.Click
        Dim strFind As String = ""
        Dim strReplacement As String = ""

        strFind = SearchWordBox.Text.Trim
        strReplacement = ReplaceWordBox.Text.Trim
        If strFind = "" Then Exit Sub

        strEditorText = _targetTextBox.Text

        ' The text is swapped for whatever obj.ReplaceIgnoreCase returns, so the per-match index
        ' no longer applies.
        _targetTextBox.Text = obj.ReplaceIgnoreCase(_targetTextBox.Text, strFind, strReplacement)
        ' This parks the index on the last character, so Next Search finds nothing until reset. A
        ' 10-character result gives 9, and the label shows 10; an empty result gives -1, the same
        ' as the start state.
        intLastReplace = _targetTextBox.Text.Length - 1

        SearchPositionLabel.Text = "検索位置 " & CStr(intLastReplace + 1)

    End Sub


    ''-------------------------------------------------------------------
    ''　Undo
    ''-------------------------------------------------------------------
    Private Sub btnUndo_Click(sender As Object, e As EventArgs) Handles UndoButton.Click
        ' This returns both the text and the search position to their state when the dialog
        ' loaded.
        _targetTextBox.Text = strEditorTextBefore
        intLastReplace = -1
        SearchPositionLabel.Text = "検索位置 " & CStr(intLastReplace + 1)

        ' Clearing the selection removes the highlight of a match that may no longer exist.
        _targetTextBox.SelectionStart = 0
        _targetTextBox.SelectionLength = 0
    End Sub

    ''-------------------------------------------------------------------
    ''　置換するチェックボックスチェンジ
    ''-------------------------------------------------------------------
    Private Sub chk置換ボタン_CheckedChanged(sender As Object, e As EventArgs) Handles ReplaceCheckBox.CheckedChanged
        置換ボタン制御()
    End Sub

    Private Sub 置換ボタン制御()
        ' All three buttons, Undo included, are enabled or disabled together from the checkbox
        ' alone.
        If ReplaceCheckBox.Checked = False Then
            ReplaceButton.Enabled = False
            ReplaceAllButton.Enabled = False
            UndoButton.Enabled = False
            Exit Sub
        End If

        ReplaceButton.Enabled = True
        ReplaceAllButton.Enabled = True
        UndoButton.Enabled = True
    End Sub

    Private Sub btn最初から検索_Click(sender As Object, e As EventArgs) Handles ResetSearchButton.Click
        ' After this reset, Next Search looks from index 0 again, and Replace is blocked until a
        ' new match is found.
        intLastReplace = -1
        SearchPositionLabel.Text = "検索位置 " & CStr(intLastReplace + 1)
        _targetTextBox.SelectionStart = 0
        _targetTextBox.SelectionLength = 0
    End Sub
End Class
