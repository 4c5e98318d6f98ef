''' <summary>
''' Dialog that deletes destinations from AppSettings.ActiveOptions. On load,
''' ArchiveHelper.ParseEntry turns the active options and FilterText into a name array, which fills
''' a grid with a checkbox column and a name column. The combo box picks the mode: index 0 takes the
''' whole parsed list and disables the grid, while any other index takes only the checked rows.
''' After the user confirms, the names go to ArchiveHelper.ApplyParts, then Normalize runs and
''' SaveOptions writes the options. DeleteResult then tells the caller whether deletion ran, and the
''' window position is kept between openings under a fixed key.
''' </summary>
Public Class DeleteDestinationForm
    Public FilterText As String = ""       'カレントＩＤ 相手先名        　（親画面から渡される）
    ''' <summary>
    ''' Only the delete path sets this to 1, after the options are saved; cancelling or closing the
    ''' window any other way leaves 0.
    ''' </summary>
    Public DeleteResult As Integer = 0                     '０：中止　１：実行
    Private Const c固定_戻り値_中止 As Integer = 0
    Private Const c固定_戻り値_実行 As Integer = 1
    Public AppName As String = My.Application.Info.AssemblyName

    ''' <summary>
    ''' Load and FormClosing both pass this key, so the position saved on close is the one restored
    ''' on the next open.
    ''' </summary>
    Private Const STR_DELETE_VERSION_INFO_RoamingFolder As String = "_FcodeDeleteDestination"     '相手先を削除機能で使う。

    ''' <summary>
    ''' Filled once in Load and used unchanged when the mode is "all versions".
    ''' </summary>
    Dim str削除対象相手先(-1) As String
    Private cls As New AppUtilities

    ''' <summary>
    ''' The combo needs at least two items. The list must be parsed before the grid is built from
    ''' it.
    ''' </summary>
    Private Sub FrmFileCheck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'ウィンドウ位置設定
        AppStartup.Registry.PlaceFormOnScreen(Me, AppName, STR_DELETE_VERSION_INFO_RoamingFolder)

        '色設定
        fnc色設定(AppSettings.HeaderBackColor, AppSettings.HeaderForeColor)

        '削除方法の初期値設定
        Me.DeleteModeCombo.Text = Me.DeleteModeCombo.Items(1).ToString

        '相手先DataGridViewのデータ取得
        str削除対象相手先 = ArchiveHelper.ParseEntry(AppSettings.ActiveOptions, FilterText)

        'DGVの項目設定
        fncDGVproperties(str削除対象相手先)

    End Sub

    Private Sub Frm_DeleteDestination_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'ウィンドウ位置記録
        AppStartup.Registry.SaveFormPosition(Me, AppName, STR_DELETE_VERSION_INFO_RoamingFolder)
    End Sub

    ''' <summary>
    ''' The text column is inserted first and the checkbox column is inserted at index 0 after the
    ''' rows are added, so names end up in column 1 and checks in column 0, as Btn削除_Click expects.
    ''' An empty array gives a grid with headers only.
    ''' </summary>
    Private Sub fncDGVproperties(ByRef str相手先一覧() As String)
        'DGVの項目設定

        With Me.DestinationGrid
            .Columns.Clear()                                '列の初期化
            .AutoGenerateColumns = False                    'オートフィールドを、やめる。
            .AllowUserToAddRows = False                     '行追加不可

            '相手先項目（１列目）
            Dim cl As New System.Windows.Forms.DataGridViewTextBoxColumn
            cl.HeaderText = "相手先"
            .Columns.Insert(0, cl)

            '２行目以降
            Dim intLoop As Integer = 0
            For intLoop = 0 To str相手先一覧.Length - 1
                .Rows.Add(str相手先一覧(intLoop))
            Next

            'チェックボックス
            Dim clCheckbox As New System.Windows.Forms.DataGridViewCheckBoxColumn
            clCheckbox.HeaderText = "削除"
            .Columns.Insert(0, clCheckbox)

            .AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
            .CurrentCell = Nothing       'セルは未選択状態で表示

        End With

    End Sub

    ''' <summary>
    ''' In "all" mode the checks are ignored, so the grid is disabled to show that.
    ''' </summary>
    Private Sub CmbDelete_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteModeCombo.SelectedIndexChanged
        If Me.DeleteModeCombo.SelectedIndex = 0 Then   '削除方法が　「相手先の全てのバージョンを削除」の場合
            Me.DestinationGrid.Enabled = False
        Else
            Me.DestinationGrid.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only the second colour is used, for the menu bar.
    ''' </summary>
    Private Sub fnc色設定(ByRef stメインフォームカラー As Color, ByRef stセル選択時背景色 As Color)
        Me.MenuBar.BackColor = stセル選択時背景色

    End Sub

    Private Sub Btn削除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click

        Dim str削除相手先一覧(-1) As String             '削除される相手先一覧
        Dim iDo_CNT As Integer = 0
        Dim intI As Integer = 0
        Dim intJ As Integer = 0
        Dim str問合せメッセージ As String = ""
        Dim ret As Integer

        If Me.DeleteModeCombo.SelectedIndex = 0 Then   '削除方法が　「相手先の全てのバージョンを削除」の場合
            str削除相手先一覧 = str削除対象相手先            '削除対象相手先
        Else                                    '削除するバージョンを個別に指定の場合

            '削除する相手先を取得
            ReDim str削除相手先一覧(-1)
            intI = 0
            For intJ = 0 To Me.DestinationGrid.RowCount - 1
                ' A checkbox cell the user never touched holds Nothing, which CType converts to
                ' False.
                Dim blChecked As Boolean = CType(Me.DestinationGrid(0, intJ).Value, Boolean)            'チェックボックスの状態
                Dim str相手先 As String = CType(Me.DestinationGrid(1, intJ).Value, String)      '相手先名             

                ' The two fixed names are skipped only in checked mode. Mode 0 passes the parsed
                ' list as it is.
                If (blChecked = True) And (str相手先.Trim() <> "標準設定") _
                                      And (str相手先.Trim() <> "Zip(PWなし)") Then  '相手先が「標準設定」「Zip(PWなし)」以外の場合

                    ' The array grows by one for each hit. For example, if rows 0 and 2 are
                    ' checked, they fill indices 0 and 1, giving a length of 2.
                    ReDim Preserve str削除相手先一覧(intI)
                    str削除相手先一覧(intI) = str相手先.Trim()
                    intI += 1

                End If
            Next
        End If

        '削除相手先０件（削除する相手先一覧ゼロ）のチェック
        If str削除相手先一覧.Length = 0 Then
            ' This is also reached in mode 0 when the parsed list was empty.
            MessageBox.Show("削除相手先が、１件も指定されていません。" & vbCrLf & vbCrLf & vbCrLf, _
                            "", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            Exit Sub
        Else
            '１件以上の相手先が選択されていた場合

            '問合せメッセージを作成する
            str問合せメッセージ = ""
            For intI = 0 To str削除相手先一覧.Length - 1
                str問合せメッセージ &= str削除相手先一覧(intI) & vbCrLf
            Next

            ret = MessageBox.Show("以下の相手先を削除しますか。" & vbCrLf & vbCrLf & _
                                  str問合せメッセージ & vbCrLf, _
                                 "", _
                                 MessageBoxButtons.YesNo, _
                                 MessageBoxIcon.Question)
            If ret <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If
        End If

        ' The order is apply, normalize, save, and then report success. Leaving early at either
        ' message box changes nothing.
        iDo_CNT = ArchiveHelper.ApplyParts(AppSettings.ActiveOptions, str削除相手先一覧)

        ArchiveHelper.Normalize(AppSettings.ActiveOptions)

        AppSettings.SaveOptions(AppSettings.ActiveOptions)

        Me.DeleteResult = 1
        Close()
    End Sub

    Private Sub Btn終了_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        Me.DeleteResult = 0
        Close()
    End Sub

End Class
