' Shows a modal, read-only grid of records from which the caller picks one row through ShowPicker.
' ShowPicker stores its arguments in public fields and calls ShowDialog, which raises Load. Load
' restores the saved bounds and fills ResultGrid through Loader.ImportCsvRecords, using FilterText
' and the paging fields. Enter, a double-click on a data row, or ConfirmButton all lead to
' SendDataGridView. That method copies the row's cells into SelectedValues, sets SelectionResult
' to 1 and closes the form, while Cancel closes without setting either. When ShowDialog returns,
' ShowPicker passes SelectedValues back through its ByRef argument and returns SelectionResult.
Partial Public Class ListPickerForm
    ''' <summary>
    ''' 選択なし
    ''' </summary>
    ''' <remarks></remarks>
    Public Const ListModeNone = 0
    ''' <summary>
    ''' 単一選択
    ''' </summary>
    ''' <remarks></remarks>
    Public Const ListModeSingle = 1
    ''' <summary>
    ''' 複数選択
    ''' </summary>
    ''' <remarks></remarks>
    Public Const ListModeMulti = 2
#Region "変数定義"
    ''' <summary>
    ''' 読込対象文字列
    ''' </summary>
    ''' <remarks></remarks>
    Public FilterText As String
    ''' <summary>
    ''' フィールド位置配列
    ''' </summary>
    ''' <remarks></remarks>
    Public SelectedIndices() As Integer = New Integer() {}
    ''' <summary>
    ''' 項目見出し
    ''' </summary>
    ''' <remarks></remarks>
    Public ColumnHeaders() As String = New String() {}
    ''' <summary>
    ''' 行ラベル
    ''' </summary>
    ''' <remarks></remarks>
    Public RowLabels() As String = New String() {}
    ''' <summary>
    ''' 開始行
    ''' </summary>
    ''' <remarks></remarks>
    Public StartRow As Integer = 0
    ''' <summary>
    ''' 行間隔
    ''' </summary>
    ''' <remarks></remarks>
    Public RowStep As Integer = 1
    ''' <summary>
    ''' ページ位置
    ''' </summary>
    ''' <remarks></remarks>
    Public PageOffset As Integer = 0
    ''' <summary>
    ''' 選択画面モード
    ''' </summary>
    ''' <remarks></remarks>
    Public DisplayMode As Integer = 0
    ''' <summary>
    ''' 一覧名
    ''' </summary>
    ''' <remarks></remarks>
    Public Caption As String = "一覧選択"
    ''' <summary>
    ''' 一覧の幅
    ''' </summary>
    ''' <remarks></remarks>
    Public DialogWidth As Integer = 400
    ''' <summary>
    ''' 一覧の高さ
    ''' </summary>
    ''' <remarks></remarks>
    Public DialogHeight As Integer = 300
    ''' <summary>
    ''' 処理件数
    ''' </summary>
    ''' <remarks></remarks>
    Public SelectionResult As Integer = 0
    ''' <summary>
    ''' 返却値
    ''' </summary>
    ''' <remarks></remarks>
    Public SelectedValues() As Object = New Object() {}
    ''' <summary>
    ''' 一覧の最小幅
    ''' </summary>
    ''' <remarks></remarks>
    Private Const DISP_INITSIZE_W As Integer = 300
    ''' <summary>
    ''' 一覧の最小高さ
    ''' </summary>
    ''' <remarks></remarks>
    Private Const DISP_INITSIZE_H As Integer = 200
    ''' <summary>
    ''' 設定の保存名
    ''' </summary>
    ''' <remarks></remarks>
    Public AssemblyName As String = My.Application.Info.AssemblyName
    ''' <summary>
    ''' 一覧選択定数
    ''' </summary>
    ''' <remarks></remarks>
    Private Const DISP_CONSTTR = "_SelDispCSV"
    ''' <summary>
    ''' Declared Shadows, so inside this form the name Layout means this AppUtilities instance, used
    ''' by FormClose to centre the form, and not the inherited Layout event.
    ''' </summary>
    Protected Shadows Layout As New AppUtilities()
    Protected Loader As New CsvGridHelper()
#End Region

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' CancelButton_Click has no Handles clause, so this AddHandler is what attaches it to the
        ' button.
        AddHandler CancelButton.Click, AddressOf CancelButton_Click
    End Sub

#Region "インターフェース"
    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ShowPicker(ByVal sSqlParam As String, Optional ByRef arr_ReturnValue As Object() = Nothing, Optional ByVal iMode As Integer = 0, Optional ByVal sDispFormWindowText As String = "", Optional ByVal iWidth As Integer = 0, Optional ByVal iHeight As Integer = 0) As Integer
        ' These values are only stored here. The grid is filled later, when ShowDialog raises
        ' Load, so every public field must be set before that call.
        FilterText = sSqlParam
        DisplayMode = iMode
        Caption = sDispFormWindowText
        ' Sizes can only grow. A width of 400 or less, including the default 0, leaves DialogWidth
        ' at 400, and a height of 300 or less leaves DialogHeight at 300.
        If iWidth > 400 Then
            DialogWidth = iWidth
        End If
        If iHeight > 300 Then
            DialogHeight = iHeight
        End If
        ' Leaving out the ByRef argument disables ConfirmButton. Enter and double-click still pick
        ' a row, and the return value still reports it.
        If arr_ReturnValue Is Nothing Then
            ConfirmButton.Enabled = False
        End If
        ' Blocks until the form closes. By then either SendDataGridView has filled SelectedValues
        ' and set SelectionResult, or Cancel has left both as they were.
        Me.ShowDialog()
        arr_ReturnValue = SelectedValues
        Return SelectionResult
    End Function
#End Region
#Region "イベント"
    Private Sub Frm一覧選択CSV雛形_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A blank or empty Caption, such as the default "", keeps the designer's title.
        If Caption.Trim <> "" Then
            Me.Text = Caption
        End If

        ' Restores the bounds saved under AssemblyName and DISP_CONSTTR, passing the DialogWidth
        ' and DialogHeight that ShowPicker may have raised. FormClosing saves under the same pair.
        AppStartup.Registry.RestoreFormBounds(Me, AssemblyName, DISP_CONSTTR, DialogWidth, DialogHeight, 0, 0)
        StatusLabel.Text = ""
        Dim lResult As Long
        ' Fills ResultGrid from FilterText, together with the index, header and row-label arrays,
        ' StartRow, RowStep and PageOffset, and reports progress in StatusLabel.
        lResult = Loader.ImportCsvRecords(ResultGrid, SelectedIndices, ColumnHeaders, RowLabels, FilterText, StartRow, RowStep, PageOffset, StatusLabel, 9)
        ' The grid is made read-only only after loading, so users can pick rows but not edit or
        ' delete them.
        Me.ResultGrid.ReadOnly = True
        Me.ResultGrid.AllowUserToDeleteRows = False

    End Sub

    Private Sub Frm一覧選択CSV雛形_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'フォーム内容を保存
        AppStartup.Registry.SaveFormPosition(Me, AssemblyName, DISP_CONSTTR)
    End Sub
    ''' <summary>
    ''' 画面位置調整
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FormClose()
        Layout.CenterForm(Me, DisplayMode)
    End Sub
    Private Sub Frm一覧選択CSV雛形_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim sz As Size = Me.ClientSize
        Dim iBtnWidth As Integer = 0
        Const MINIMUM_FORM_WIDTH = DISP_INITSIZE_W
        Const MINIMUM_FORM_HEIGHT = DISP_INITSIZE_H

        '最小サイズ
        If sz.Width < MINIMUM_FORM_WIDTH Then
            sz.Width = MINIMUM_FORM_WIDTH
        End If
        If sz.Height < MINIMUM_FORM_HEIGHT Then
            sz.Height = MINIMUM_FORM_HEIGHT
        End If
        ' Layout works on a client size clamped to at least 300 by 200. If the outer form is
        ' smaller, it is enlarged to that size plus 10 by 35, which raises Resize again.
        If Me.Width < MINIMUM_FORM_WIDTH Then
            Me.Width = sz.Width + 10
        End If
        If Me.Height < MINIMUM_FORM_HEIGHT Then
            Me.Height = sz.Height + 35
        End If
        '位置
        StatusLabel.Left = 3 : StatusLabel.Top = sz.Height - StatusLabel.Height - 3
        StatusLabel.Width = sz.Width - 6
        ConfirmButton.Top = StatusLabel.Top - ConfirmButton.Height - 3
        FilterButton.Top = ConfirmButton.Top
        CancelButton.Top = ConfirmButton.Top
        ' The / operator gives a Double that is rounded into the Integer. For a 400-wide client,
        ' (400 - 12) / 3 = 129.33 becomes 129, placing the buttons at 3, 135 and 267 with 3-pixel
        ' gaps.
        iBtnWidth = (sz.Width - 12) / 3
        ConfirmButton.Width = iBtnWidth
        FilterButton.Width = ConfirmButton.Width
        CancelButton.Width = ConfirmButton.Width
        ConfirmButton.Left = 3 : FilterButton.Left = ConfirmButton.Left + iBtnWidth + 3 : CancelButton.Left = FilterButton.Left + iBtnWidth + 3
        ResultGrid.Top = 3 : ResultGrid.Left = 3 : ResultGrid.Width = sz.Width - 6 : ResultGrid.Height = ConfirmButton.Top - 6
        Application.DoEvents()
    End Sub

    Private Sub FilterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterButton.Click
        obbtn絞込からEnter()

    End Sub
    ''' <summary>
    ''' Makes every grid row visible again, and does nothing while FilterButton is disabled.
    ''' </summary>
    Private Sub obbtn絞込からEnter()
        Dim iCnt As Integer = 0
        '絞込み無効
        If FilterButton.Enabled = False Then
            Exit Sub
        End If
        For iCnt = 0 To ResultGrid.Rows.Count - 1
            ResultGrid.Rows(iCnt).Visible = True
        Next
        ResultGrid.Refresh()
    End Sub
    Private Sub ResultGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ResultGrid.KeyDown
        ' KeyData includes modifier keys, so only a plain Enter matches. The key is marked handled
        ' even when no cell is current and nothing is picked.
        If e.KeyData = Keys.Enter Then
            e.Handled = True
            If ResultGrid.CurrentCell Is Nothing Then
                Exit Sub
            End If
            Dim iRowNo As Integer = ResultGrid.CurrentCell.RowIndex
            SendDataGridView(iRowNo)
        End If
    End Sub

    Private Sub ResultGrid_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ResultGrid.CellDoubleClick
        Dim iRowNo As Integer = e.RowIndex
        '見出し行は対象外
        If iRowNo < 0 Then
            Exit Sub
        End If
        SendDataGridView(iRowNo)

    End Sub
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SelectionResult stays 0, so ShowPicker reports nothing picked.
        Me.Close()
    End Sub
    Private Sub ConfirmButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfirmButton.Click
        Try
            ' With no current cell, CurrentCell.RowIndex throws. The exception is caught and the
            ' dialog stays open.
            Dim iRowNo As Integer = ResultGrid.CurrentCell.RowIndex
            SendDataGridView(iRowNo)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Values are taken in column-index order, so with 3 columns SelectedValues(0) to (2) hold that
    ''' row's cells 0 to 2. With no columns, ReDim SelectedValues(0) still leaves one Nothing
    ''' element, and SelectionResult still becomes 1.
    ''' </summary>
    Private Sub SendDataGridView(ByVal iRowIndex As Integer)
        Dim iCnt As Integer
        ReDim SelectedValues(0)

        For iCnt = 0 To ResultGrid.Columns.Count - 1
            ReDim Preserve SelectedValues(iCnt)
            SelectedValues(iCnt) = ResultGrid(iCnt, iRowIndex).Value
        Next
        SelectionResult = 1
        ' Closing raises FormClosing, which saves the position, and ShowDialog then returns
        ' control to ShowPicker.
        Me.Close()
    End Sub
#End Region
End Class
