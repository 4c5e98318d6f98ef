' Loads CSV text or CSV files into a WinForms DataGridView, then formats, classifies and checks
' its columns. Each import entry point gathers the text and chooses which fields to show through
' an index map. It then rebuilds plain text columns from header or fallback names, adds one row
' per non-blank line, and finishes with per-column formats, row numbering and auto-sizing. A
' column's kind comes from a type code (S, L, C, R, D, T, N), from a "__code_width" suffix in its
' header text, or from sampling up to 101 cell values and classifying their characters and
' lengths. Layout is suspended when styling starts and resumed by the formatting or finalizing
' step, so those calls must be paired. Many public methods only forward to a paired core method,
' and row field splitting goes through the shared AppUtilities instance.
Option Explicit On
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class CsvGridHelper
    Public Const VersionInfo As String = "1.0.0.1,   2015/01/14"
    ''' <summary>
    ''' Shared helper instance. It supplies CSV field splitting (SplitCsvToArray), tolerant integer
    ''' parsing, date formatting by length, DBNull defaults and the theme colors used below, and
    ''' every import and classification path goes through it.
    ''' </summary>
    Protected Parser As New AppUtilities()

    '文字種チェックパターン
    Private Const KindDigitsOnly As Integer = 1       '数字のみ
    Private Const KindDigitsSymbols As Integer = 2    '数字・記号のみ
    Private Const KindAlphanumeric As Integer = 3     '英数字のみ
    Private Const KindOther As Integer = 9            'その他

#Region "データグリッドビューの列情報取得、項目名から新規作成"
    '-----------------------------------------------------------------------------------------------------
    'データグリッドビューの列情報取得、項目名から新規作成
    '-----------------------------------------------------------------------------------------------------
    '   機能    : データグリッドビューの各列の先頭行の値から型コードを返す
    '   返り値  : String()  ： 列ごとの型コード（L,C,R,D,S,E）
    '   引数    : grid AS DataGridView  ： 対象のデータグリッドビュー
    '   備考    :
    '-----------------------------------------------------------------------------------------------------
    Public Function GetColumnValueKindCodes(ByRef grid As DataGridView) As String()
        Return ComputeColumnValueKindCodes(grid)
    End Function
    ''' <summary>
    ''' Classifies each column from the runtime type of its cell in row 0 only, so the grid needs at
    ''' least one row and later rows are never inspected. Integer types give "L", Decimal "C",
    ''' Single or Double "R", Date "D" and String "S". Anything else, including a cell holding
    ''' Nothing, gives "E". These codes are the ones ApplyColumnTypeFormats accepts, where "E" falls
    ''' to its left-aligned default.
    ''' </summary>
    Public Function ComputeColumnValueKindCodes(ByRef grid As DataGridView) As String()
        Dim kindCodes() As String

        ' ReDim to ColumnCount - 1 gives one slot per column; with no columns it gives an empty
        ' array and the loop does not run.
        ReDim kindCodes(grid.ColumnCount - 1)

        For aa = 0 To grid.ColumnCount - 1
            If TypeOf (grid(aa, 0).Value) Is Byte Then
                kindCodes(aa) = "L"
            ElseIf TypeOf (grid(aa, 0).Value) Is Short Then
                kindCodes(aa) = "L"
            ElseIf TypeOf (grid(aa, 0).Value) Is Integer Then
                kindCodes(aa) = "L"
            ElseIf TypeOf (grid(aa, 0).Value) Is Long Then
                kindCodes(aa) = "L"
            ElseIf TypeOf (grid(aa, 0).Value) Is Decimal Then
                kindCodes(aa) = "C"
            ElseIf TypeOf (grid(aa, 0).Value) Is Single Then
                kindCodes(aa) = "R"
            ElseIf TypeOf (grid(aa, 0).Value) Is Double Then
                kindCodes(aa) = "R"
            ElseIf TypeOf (grid(aa, 0).Value) Is Date Then
                kindCodes(aa) = "D"
            ElseIf TypeOf (grid(aa, 0).Value) Is String Then
                kindCodes(aa) = "S"
            Else
                kindCodes(aa) = "E"
            End If
        Next

        Return kindCodes
    End Function
    Public Function GetColumnHeaderTexts(ByRef grid As DataGridView) As String()
        Return ReadColumnHeaderTexts(grid)
    End Function
    ''' <summary>
    ''' Returns header captions in column collection order. These are the texts after any "__"
    ''' suffix has been stripped, if ReadColumnHeaderTypes has already run on this grid.
    ''' </summary>
    Public Function ReadColumnHeaderTexts(ByRef grid As DataGridView) As String()
        Dim headerTexts() As String

        ReDim headerTexts(grid.ColumnCount - 1)

        For aa = 0 To grid.ColumnCount - 1
            headerTexts(aa) = grid.Columns(aa).HeaderText
        Next

        Return headerTexts
    End Function
    Public Function GetColumnVisibilityFlags(ByRef grid As DataGridView) As Boolean()
        Return ReadColumnVisibilityFlags(grid)
    End Function
    ''' <summary>
    ''' The flags line up index for index with ReadColumnHeaderTexts and
    ''' ComputeColumnValueKindCodes, because all three walk the same column collection order.
    ''' </summary>
    Public Function ReadColumnVisibilityFlags(ByRef grid As DataGridView) As Boolean()
        Dim visibleFlags() As Boolean

        ReDim visibleFlags(grid.ColumnCount - 1)

        For aa = 0 To grid.ColumnCount - 1
            visibleFlags(aa) = grid.Columns(aa).Visible
        Next

        Return visibleFlags
    End Function
    Public Sub SetColumnHeaderTexts(ByRef grid As DataGridView, ByVal headerLine As String)
        '-----------------------------------------------------------------------------------------------------
        '   機能    : ＣＳＶ文字列から、データグリッドビューの項目名を再設定する
        '   返り値  : なし
        '   引数    : grid AS DataGridView  ： 対象のデータグリッドビュー
        '           : headerLine as string  ： 項目名のＣＳＶ文字列
        '   備考    :
        '-----------------------------------------------------------------------------------------------------
        Call ApplyColumnHeaderTexts(grid, headerLine)
    End Sub
    ''' <summary>
    ''' Renames existing columns only and never adds or removes any. Names come from a plain comma
    ''' split with no quote handling and are trimmed. Extra names are ignored, and a column without
    ''' a name gets its 1-based position, so "A, B" on three columns gives "A", "B" and "3".
    ''' </summary>
    Public Sub ApplyColumnHeaderTexts(ByRef grid As DataGridView, ByVal headerLine As String)
        Dim headerNames() As String

        headerNames = Split(headerLine, ",")
        For aa = 0 To grid.ColumnCount - 1
            If aa <= headerNames.Length - 1 Then
                grid.Columns(aa).HeaderText = headerNames(aa).Trim()
            Else
                grid.Columns(aa).HeaderText = (aa + 1).ToString()
            End If
        Next

    End Sub
    ''' <summary>
    ''' Replaces all columns with one text column per comma-separated name. Name, HeaderText and
    ''' DataPropertyName are set alike, so the grid can bind to data source fields of those names
    ''' while AutoGenerateColumns stays off.
    ''' </summary>
    Public Sub BuildColumnsFromNames(ByRef grid As DataGridView, ByVal headerLine As String)
        Dim columnNames() As String

        columnNames = Split(headerLine, ",")
        grid.Columns.Clear()

        '---< グリッド定型設定 >----------------------------------------------------------------
        'データグリッドビューの設定
        With grid
            .AutoGenerateColumns = False
            .AllowUserToAddRows = False
            ' This block sets grid options directly and does not call SuspendLayout, so no
            ' matching ResumeLayout is needed after it.
            .RowHeadersVisible = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
            .AlternatingRowsDefaultCellStyle.BackColor = Nothing

            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        End With
        '---------------------------------------------------------------------------------------

        Dim dgv As DataGridViewTextBoxColumn

        For aa = 0 To columnNames.Length - 1
            ' Trimming writes back into the local array so that all three column properties get
            ' the same trimmed text; an empty entry, as in "a,,b", gives a column with an empty
            ' name.
            columnNames(aa) = columnNames(aa).Trim()
            dgv = New DataGridViewTextBoxColumn()
            With dgv
                .DataPropertyName = columnNames(aa)
                .Name = columnNames(aa)
                .HeaderText = columnNames(aa)
            End With
            grid.Columns.Add(dgv)
        Next aa

    End Sub

#End Region

#Region "データグリッドにＣＳＶを転記"
    '-----------------------------------------------------------------------------------------------------
    'データグリッドにＣＳＶを転記
    '-----------------------------------------------------------------------------------------------------
    '   機能    : ＣＳＶをデータグリッドに転記する
    '   返り値  : Integer   ：-1=異常 0～=読み込んだＣＳＶ行数
    '   引数    : grid AS DataGridView  ： 対象のデータグリッドビュー
    '           : csvText as string     ： 読み込んだＣＳＶ文字列
    '           : fld    as integer     ： 項目名行 0=なし（連番）、1＝最初のデータ行が項目名
    '   備考    :
    '-----------------------------------------------------------------------------------------------------
    Public Function LoadCsvText(ByRef grid As DataGridView, ByRef csvText As String, Optional ByVal level As Integer = 1, Optional ByRef statusLabel As Label = Nothing) As Integer
        Return ImportCsvText(grid, csvText, level, statusLabel)
    End Function
    ''' <summary>
    ''' Imports all fields with no type or name hints. It passes 1 as the split level, its own level
    ''' argument as the header flag fld, and 2 as columnstart. The empty columnMap makes
    ''' ImportCsvRecords take every field of the first line, and kind-based alignment runs only on a
    ''' positive count, so a -1 failure leaves alignment untouched.
    ''' </summary>
    Public Function ImportCsvText(ByRef grid As DataGridView, ByRef csvText As String, Optional ByVal level As Integer = 1, Optional ByRef statusLabel As Label = Nothing) As Integer
        Dim columnMap() As Integer, fieldTypes() As String, fieldNames() As String
        ' ReDim to -1 yields an empty array, which ImportCsvRecords reads as "map every field".
        ReDim columnMap(-1)
        fieldTypes = New String() {}
        fieldNames = New String() {}
        Dim BKcount As Integer = 0
        BKcount = ImportCsvRecords(grid, columnMap, fieldTypes, fieldNames, csvText, 1, level, 2, statusLabel, KindOther)
        If BKcount > 0 Then
            Call ApplyColumnAlignmentsByKind(grid)
        End If
        Return BKcount
    End Function
    Public Function LoadCsvTextWithLayout(ByRef grid As DataGridView, ByRef csvText As String, ByVal level As Integer, ByVal fld As Integer, ByVal columnstart As Integer, Optional ByRef statusLabel As Label = Nothing) As Integer
        Return ImportCsvTextWithLayout(grid, csvText, level, fld, columnstart, statusLabel)
    End Function
    ''' <summary>
    ''' Same as ImportCsvText, except the caller chooses the level, the header flag and columnstart;
    ''' sampled-kind alignment still runs only after a positive count.
    ''' </summary>
    Public Function ImportCsvTextWithLayout(ByRef grid As DataGridView, ByRef csvText As String, ByVal level As Integer, ByVal fld As Integer, ByVal columnstart As Integer, Optional ByRef statusLabel As Label = Nothing) As Integer
        Dim columnMap() As Integer, fieldTypes() As String, fieldNames() As String
        ReDim columnMap(-1)
        fieldTypes = New String() {}
        fieldNames = New String() {}
        Dim BKcount As Integer = 0

        BKcount = ImportCsvRecords(grid, columnMap, fieldTypes, fieldNames, csvText, level, fld, columnstart, statusLabel, KindOther)
        If BKcount > 0 Then
            Call ApplyColumnAlignmentsByKind(grid)
        End If
        Return BKcount
    End Function
    Public Function LoadCsvTextWithHeaders(ByRef grid As DataGridView, ByRef csvText As String, Optional ByRef typeLine As String = "", Optional ByRef nameLine As String = "", Optional ByVal level As Integer = 1, Optional ByVal fld As Integer = 1, Optional ByRef statusLabel As Label = Nothing) As Integer
        Return ImportCsvTextWithHeaders(grid, csvText, typeLine, nameLine, level, fld, statusLabel)
    End Function
    ''' <summary>
    ''' Takes optional comma-separated type codes and names, each trimmed only as a whole string. A
    ''' blank line becomes an empty array, so types fall back to "S" and, when fld is 0, names fall
    ''' back to numbers. Codes are not trimmed one by one: "L, C" yields " C", which
    ''' ApplyColumnTypeFormats does not match and left-aligns. This method always passes 0 as
    ''' columnstart and does not run kind-based alignment afterwards.
    ''' </summary>
    Public Function ImportCsvTextWithHeaders(ByRef grid As DataGridView, ByRef csvText As String, Optional ByRef typeLine As String = "", Optional ByRef nameLine As String = "", Optional ByVal level As Integer = 1, Optional ByVal fld As Integer = 1, Optional ByRef statusLabel As Label = Nothing) As Integer
        Dim columnMap() As Integer, fieldTypes() As String, fieldNames() As String
        ReDim columnMap(-1)

        fieldTypes = Split(typeLine, ",")
        fieldNames = Split(nameLine, ",")

        Dim BK1 As Integer = 0, BK2 As Integer = 0
        If typeLine.Trim() = "" Then
            fieldTypes = New String() {}
        Else
            fieldTypes = Split(typeLine.Trim(), ",")
        End If
        If nameLine.Trim() = "" Then
            fieldNames = New String() {}
        Else
            fieldNames = Split(nameLine.Trim(), ",")
        End If

        BK2 = ImportCsvRecords(grid, columnMap, fieldTypes, fieldNames, csvText, level, fld, BK1, statusLabel, KindOther)
        Return BK2
    End Function
    ''' <summary>
    ''' Exposes the full core so a caller can pass its own columnMap to pick and reorder fields,
    ''' plus its own type codes and names.
    ''' </summary>
    Public Function LoadCsvTextWithMapping(ByRef grid As DataGridView, ByRef columnMap() As Integer, ByRef fieldTypes() As String, ByRef fieldNames() As String, ByRef csvText As String, ByVal level As Integer, ByVal fld As Integer, ByVal columnstart As Integer, Optional ByRef statusLabel As Label = Nothing) As Integer
        Return ImportCsvRecords(grid, columnMap, fieldTypes, fieldNames, csvText, level, fld, columnstart, statusLabel, KindOther)
    End Function
    ''' <summary>
    ''' Core importer shared by the text and file entry points. The first line fixes how many fields
    ''' are mapped, and the type and name arrays are padded to the map length. Columns are rebuilt,
    ''' each non-blank data line becomes one grid row, and type formats finish the job. The return
    ''' value counts every element of the line split, header and blank lines included.
    ''' </summary>
    Public Function ImportCsvRecords(ByRef grid As DataGridView, ByRef columnMap() As Integer, ByRef fieldTypes() As String, ByRef fieldNames() As String, ByRef csvText As String, ByVal level As Integer, ByVal fld As Integer, ByVal columnstart As Integer, Optional ByRef statusLabel As Label = Nothing, Optional ByVal mask As Integer = KindOther) As Integer
        '-----------------------------------------------------------------------------------------------------
        '   機能    : ＣＳＶをデータグリッドに転記する
        '   返り値  : Integer   ：-1=異常 0～=読み込んだＣＳＶ行数
        '   引数    : grid AS DataGridView      ： 対象のデータグリッドビュー
        '           : columnMap() as integer    ： 転記する項目番号（空の場合は全項目）
        '           : fieldTypes() as string    ： 列の書式（S,L,C,R,D,T,N）
        '           : fieldNames() as string    ： 列の項目名（fld=0 の場合に使用）
        '           : csvText as string         ： 読み込んだＣＳＶ文字列
        '           : fld    as integer         ： 項目名行 0=なし、１＝最初のデータ行が項目名
        '   備考    :
        '-----------------------------------------------------------------------------------------------------
        Dim dgrowcount As Integer, dgvtop As Integer
        Dim columnTypes() As String, columnNames() As String
        Dim itemMap() As Integer
        Dim lines() As String = New String() {}
        dgrowcount = 0
        dgvtop = 0
        Dim firstFields() As String
        Dim sv As String = ""
        firstFields = New String() {}
        itemMap = New Integer() {}
        columnTypes = New String() {}
        columnNames = New String() {}

        If statusLabel Is Nothing Then
        Else
            sv = statusLabel.Text
        End If

        ' Splits on CrLf only, so LF-only text arrives as a single line. Text ending in CrLf
        ' yields a trailing empty element, which the row loop skips but which still counts in the
        ' result: "a,b" CrLf "1,2" CrLf gives three elements and returns 3.
        lines = Split(csvText, vbCrLf)

        '---<  転記する項目番号 >---------------------------------------------------------------------------
        If columnMap.Length < 1 Then
            Dim fieldCount As Integer
            ' Split always returns at least one element, so lines(0) exists even for empty text. A
            ' count below 1 shows the error dialog and aborts before the grid is touched.
            fieldCount = Parser.SplitCsvToArray(lines(0), firstFields, level, columnstart, ",")
            If fieldCount < 1 Then
                MessageBox.Show("＜＜ CSV分解エラー ＞＞" & vbCrLf & vbCrLf &
                                "読み込んだデータは、ＣＳＶに分解できませんでした。" & vbCrLf & vbCrLf & vbCrLf &
                                "                       on DGCSV_ToDGV_FmCSVString" & vbCrLf, "CSV分解", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Return -1
            End If
            ReDim itemMap(fieldCount - 1)
            For aa = 0 To fieldCount - 1
                itemMap(aa) = aa
            Next
        Else
            ReDim itemMap(columnMap.Length - 1)
            For aa = 0 To columnMap.Length - 1
                itemMap(aa) = columnMap(aa)
            Next
        End If

        ReDim columnTypes(itemMap.Length - 1)
        ' Type codes pair with map positions, not with source field numbers, and positions beyond
        ' fieldTypes default to "S". With three mapped fields and fieldTypes {"L"}, the types
        ' become L, S, S.
        For aa = 0 To itemMap.Length - 1
            If aa < fieldTypes.Length Then
                columnTypes(aa) = fieldTypes(aa)
            Else
                columnTypes(aa) = "S"
            End If
        Next aa

        '---<  項目名 >---------------------------------------------------------------------------------------
        If fld = 0 Then
            ReDim columnNames(itemMap.Length - 1)
            For aa = 0 To itemMap.Length - 1
                If aa < fieldNames.Length Then
                    columnNames(aa) = fieldNames(aa)
                Else
                    columnNames(aa) = Str(aa + 1).Trim()
                End If
            Next aa
        Else
            ReDim columnNames(itemMap.Length - 1)
            Dim headerFields() As String
            headerFields = New String() {}
            ' The header is split with level 0 and columnstart 0 and must hold every field that
            ' itemMap picks. Otherwise a message is shown and the import returns -1.
            headerFields = SplitMappedCsvRowCore(itemMap, lines(0))
            ' An empty result means the header had too few fields. The grid has not been rebuilt
            ' yet, so this -1 leaves it as it was.
            If headerFields.Length = 0 Then
                Return -1
            End If
            For aa = 0 To itemMap.Length - 1
                If aa < headerFields.Length Then
                    columnNames(aa) = headerFields(aa)
                Else
                    columnNames(aa) = Str(aa + 1).Trim()
                End If
            Next aa
        End If

        '----------------------------------------------------------------
        Call RebuildColumnsFromNames(grid, itemMap.Length, columnNames)
        ' ApplyDefaultGridStyle calls SuspendLayout. ResumeLayout runs on the -1 return below,
        ' in ApplyColumnTypeFormats when perform is True, or in FinalizeGridLayout when redraw is
        ' True.
        Call ApplyDefaultGridStyle(grid)
        '----------------------------------------------------------------

        For dgrowcount = 0 To lines.Length - 1
            If dgrowcount = 0 And fld = 1 Then
            Else
                If lines(dgrowcount).Trim() = "" Then
                Else
                    dgvtop = AddCsvRowCore(grid, itemMap, lines(dgrowcount), level, columnstart)
                    ' A row without every field that the map picks aborts the whole import
                    ' with -1. Rows already added stay in the grid.
                    If dgvtop < 0 Then
                        grid.ResumeLayout()
                        Return -1
                    End If
                    ' Progress is reported only at line indexes divisible by 100 that held data,
                    ' as "<index> <original label text>". Every 1000th index also runs DoEvents so
                    ' the form can repaint. The label keeps the last progress text afterwards.
                    If (dgrowcount Mod 100) = 0 Then
                        If statusLabel Is Nothing Then
                        Else
                            statusLabel.Text = CStr(dgrowcount) & " " & sv
                            statusLabel.Refresh()
                            If (dgrowcount Mod 1000) = 0 Then
                                Application.DoEvents()
                            End If
                        End If
                    End If
                End If
            End If
        Next dgrowcount

        ' mask defaults to KindOther (9), so perform is True unless a caller passes 0. With True,
        ' ApplyColumnTypeFormats resumes layout and refreshes; a mask of 0 leaves layout suspended
        ' for the caller to resume.
        Call ApplyColumnTypeFormats(grid, columnTypes, (mask <> 0), 9)

        Return lines.Length
    End Function
    Public Function ImportCsvLines(ByRef grid As DataGridView, ByRef csvText As String, Optional ByVal level As Integer = 1, Optional ByVal fld As Integer = 1, Optional ByVal columnstart As Integer = 1, Optional ByRef statusLabel As Label = Nothing) As Integer
        Dim dgrowcount As Integer, dgvtop As Integer
        Dim columnNames() As String
        Dim itemMap() As Integer
        Dim lines() As String = New String() {}
        dgrowcount = 0
        dgvtop = 0

        '---<  項目名 >---------------------------------------------------------------------------------------
        Dim firstFields() As String
        Dim sv As String = ""
        firstFields = New String() {}
        itemMap = New Integer() {}
        columnNames = New String() {}

        If statusLabel Is Nothing Then
        Else
            sv = statusLabel.Text
        End If

        lines = Split(csvText, vbCrLf)
        Dim fieldCount As Integer = Parser.SplitCsvToArray(lines(0), firstFields, level, columnstart, ",")
        If fieldCount < 1 Then
            MessageBox.Show("＜＜ CSV分解エラー ＞＞" & vbCrLf & vbCrLf &
                            "読み込んだデータは、ＣＳＶに分解できませんでした。" & vbCrLf & vbCrLf & vbCrLf &
                            "                       on DGCSV_ToDGV_FmCSVString" & vbCrLf,
                            "CSV分解", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return -1
        End If
        ReDim columnNames(fieldCount - 1)
        ReDim itemMap(fieldCount - 1)
        If fld = 0 Then
            For aa = 0 To fieldCount - 1
                columnNames(aa) = (aa + 1).ToString()
                itemMap(aa) = aa
            Next
        Else
            Dim headerFields() As String
            headerFields = Split(lines(0), ",")
            For aa = 0 To fieldCount - 1
                columnNames(aa) = headerFields(aa)
                itemMap(aa) = aa
            Next
        End If

        Call RebuildColumnsFromNames(grid, fieldCount, columnNames)
        Call ApplyDefaultGridStyle(grid)

        For dgrowcount = 0 To lines.Length - 1
            If dgrowcount = 0 And fld = 1 Then
            Else
                If lines(dgrowcount).Trim() = "" Then
                Else
                    dgvtop = AddCsvRowCore(grid, itemMap, lines(dgrowcount), level, columnstart)
                    If dgvtop < 0 Then
                        grid.ResumeLayout()
                        Return -1
                    End If
                    If (dgrowcount Mod 100) = 0 Then
                        If statusLabel Is Nothing Then
                        Else
                            statusLabel.Text = CStr(dgrowcount) & " " & sv
                            statusLabel.Refresh()
                            If (dgrowcount Mod 1000) = 0 Then
                                Application.DoEvents()
                            End If
                        End If
                    End If
                End If
            End If
        Next dgrowcount
        ' redraw False stops FinalizeGridLayout from resuming layout, so the single ResumeLayout
        ' below pairs with the SuspendLayout from ApplyDefaultGridStyle.
        Call FinalizeGridLayout(grid, False)
        grid.ResumeLayout()

        Return lines.Length
    End Function
    ''' <summary>
    ''' Applies the formats and widths encoded in header captions, numbers the row headers, and
    ''' optionally resumes layout. ReadColumnHeaderTypes styles columns and also strips recognized
    ''' suffixes from their captions, so a second call finds no code for those columns.
    ''' </summary>
    Public Sub FinalizeGridLayout(ByRef grid As DataGridView, Optional ByVal redraw As Boolean = True)
        '----------------------------------------
        Dim columnIndex As Integer, widthValue As Integer
        columnIndex = 0
        widthValue = 0
        Dim widthHints() As String = Nothing
        '項目名の書式指定を読み込む
        Call ReadColumnHeaderTypes(grid, widthHints)

        ' Auto-sizing every cell is skipped at 1000 rows or more to limit its cost; width hints
        ' below then override either result.
        If grid.RowCount < 1000 Then
            grid.AutoResizeColumns()
        End If
        For columnIndex = 0 To grid.Columns.Count - 1
            If widthHints(columnIndex).Trim() <> "" Then
                ' A hint is read with Val and scaled by 8 pixels per unit. "12" gives 96, while
                ' "0.4" gives CInt(3.2) = 3, which is not above 3 and so leaves the width alone.
                ' Non-numeric hints give 0 and are ignored the same way.
                widthValue = CInt(Val(widthHints(columnIndex)) * 8)
                If widthValue > 3 Then
                    grid.Columns(columnIndex).Width = widthValue
                End If
            End If
        Next

        Call NumberRowHeaders(grid)
        '----------------------------------------

        If redraw Then
            grid.ResumeLayout()
            grid.Refresh()
        End If

    End Sub
    Public Function ImportCsvFile(ByRef grid As DataGridView, ByRef filePath As String, ByVal level As Integer, ByRef statusLabel As Label) As Integer
        Return ImportCsvFileCore(grid, filePath, level, statusLabel)
    End Function
    ''' <summary>
    ''' File counterpart of ImportCsvText, with the same argument order: 1 as level, the caller's
    ''' level as fld, 2 as columnstart, and kind-based alignment only after a positive result.
    ''' statusLabel is read unconditionally further down, so it must not be Nothing here.
    ''' </summary>
    Public Function ImportCsvFileCore(ByRef grid As DataGridView, ByRef filePath As String, ByVal level As Integer, ByRef statusLabel As Label) As Integer
        Dim columnMap() As Integer, fieldTypes() As String, fieldNames() As String
        ReDim columnMap(-1)
        fieldTypes = New String() {}
        fieldNames = New String() {}
        Dim BKcount As Integer = 0
        BKcount = ImportCsvFileWithMappingCore(grid, columnMap, fieldTypes, fieldNames, filePath, 1, level, 2, statusLabel)
        If BKcount > 0 Then
            Call ApplyColumnAlignmentsByKind(grid)
        End If
        Return BKcount
    End Function
    Public Function ImportCsvFileWithMapping(ByRef grid As DataGridView, ByRef columnMap() As Integer, ByRef fieldTypes() As String, ByRef fieldNames() As String, ByRef filePath As String, ByVal level As Integer, ByVal fld As Integer, ByVal columnstart As Integer, ByRef statusLabel As Label) As Integer
        Return ImportCsvFileWithMappingCore(grid, columnMap, fieldTypes, fieldNames, filePath, level, fld, columnstart, statusLabel)
    End Function
    ''' <summary>
    ''' Reads the file line by line with Encoding.Default, rejoins the lines with CrLf so
    ''' ImportCsvRecords can split them again, and reports progress every 100 lines. Any open or
    ''' read failure shows a message and returns -1 before the grid is touched. Every line gets a
    ''' CrLf appended, so the text always ends with one, and the returned count includes that
    ''' trailing empty element.
    ''' </summary>
    Public Function ImportCsvFileWithMappingCore(ByRef grid As DataGridView, ByRef columnMap() As Integer, ByRef fieldTypes() As String, ByRef fieldNames() As String, ByRef filePath As String, ByVal level As Integer, ByVal fld As Integer, ByVal columnstart As Integer, ByRef statusLabel As Label) As Integer
        Dim fileText As String = ""
        Dim i As Integer
        i = 0
        Dim ss As String = ""

        ' Read before the Try, so a Nothing label raises an exception instead of producing the
        ' file-error message.
        ss = statusLabel.Text
        Try
            Using sr As New StreamReader(filePath, Encoding.Default)

                i = 0
                ' Peek returns -1 at end of stream, which ends the loop. ReadLine accepts CR, LF
                ' or CrLf endings, so LF-only files are normalized to CrLf here, unlike text
                ' passed straight to ImportCsvRecords.
                Do While sr.Peek() >= 0

                    Dim bline As String = sr.ReadLine()
                    fileText &= bline & vbCrLf

                    If (i Mod 100) = 0 Then
                        statusLabel.Text = i & " " & ss

                        statusLabel.Refresh()
                        If (i Mod 1000) = 0 Then
                            Application.DoEvents()
                        End If

                    End If
                    i += 1

                Loop
                sr.Close()
            End Using
        Catch ex As Exception
            MsgBox("ＣＳＶファイルのオープンに失敗しました。 on DGCSV_ToDGV_FmCSVFile" & vbCrLf & filePath & vbCrLf & ex.Message)
            Return -1
        End Try

        Return ImportCsvRecords(grid, columnMap, fieldTypes, fieldNames, fileText, level, fld, columnstart, statusLabel, KindOther)
    End Function

    Public Sub RefreshRowHeaders(ByRef grid As DataGridView)
        Call NumberRowHeaders(grid)
    End Sub
    ''' <summary>
    ''' Writes 1-based numbers into each row header and widens the header column to 35 pixels plus 8
    ''' per digit of the row count, so 1234 rows give 35 + 4 * 8 = 67. Str puts a leading space
    ''' before non-negative numbers, which Trim removes before the digits are counted.
    ''' </summary>
    Public Sub NumberRowHeaders(ByRef grid As DataGridView)
        grid.RowHeadersVisible = True
        For k As Integer = 0 To grid.Rows.Count - 1
            grid.Rows(k).HeaderCell.Value = Trim((k + 1).ToString())
        Next
        grid.RowHeadersWidth = 35 + Trim(Str(grid.Rows.Count)).Length * 8
        grid.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        grid.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    End Sub

#End Region

#Region "データ列状態作り直し（項目固定）"
    '-----------------------------------------------------------------------------------------------------
    'データ列状態作り直し（項目固定）
    '-----------------------------------------------------------------------------------------------------
    '   機能    : 現在の列を削除して、指定の数で列を作り直し（未指定の列名称は連番）
    '   返り値  : なし
    '   引数    : grid AS DataGridView  ： 対象のデータグリッドビュー
    '             col AS integer        ： 項目数
    '             names() AS string     ： 項目名
    '   備考    :
    '-----------------------------------------------------------------------------------------------------
    Public Sub RebuildColumns(ByRef grid As DataGridView, ByVal col As Integer, ByRef names() As String)
        Call RebuildColumnsFromNames(grid, col, names)
    End Sub
    ''' <summary>
    ''' Clears every column, then adds col text columns named from names in order and numbered
    ''' 1-based past the end of names. With col 3 and names {"A"}, the columns are "A", "2" and "3".
    ''' Names beyond col are ignored, and col 0 leaves the grid with no columns.
    ''' </summary>
    Public Sub RebuildColumnsFromNames(ByRef grid As DataGridView, ByVal col As Integer, ByRef names() As String)
        Dim i As Integer = 0
        Dim item As String = ""
        grid.Columns.Clear() 'データグリッドの項目をクリア

        For i = 0 To col - 1
            If i < names.Length Then
                '項目名が設定してあれば、その名称をセット
                item = names(i)
            Else
                '項目名が設定されていない場合には、連番をセット
                item = Str(i + 1).Trim()
            End If
            Call AddTextColumnCore(grid, item)
        Next
    End Sub
    Public Sub ApplyGridStyle(ByRef grid As DataGridView)
        Call ApplyDefaultGridStyle(grid)
    End Sub
    ''' <summary>
    ''' Sets the shared import look and calls SuspendLayout. The caller must balance it with one
    ''' ResumeLayout: ApplyColumnTypeFormats with perform True, FinalizeGridLayout with redraw True,
    ''' or a direct call. Row headers end up visible.
    ''' </summary>
    Public Sub ApplyDefaultGridStyle(ByRef grid As DataGridView)
        With grid
            .SuspendLayout()
            .AutoGenerateColumns = False
            .AllowUserToAddRows = False
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .RowHeadersVisible = True
        End With

    End Sub

#End Region

#Region "データグリッド: 列の書式設定"
    '-----------------------------------------------------------------------------------------------------
    'データグリッド: 列の書式設定
    '-----------------------------------------------------------------------------------------------------
    '   機能    : 型番号に従って列の書式と配置を設定する。
    '   返り値  : なし
    '   引数    : grid AS DataGridView    ： 対象のデータグリッドビュー
    '             columnTypes() As string ： 型番号
    '   備考    :
    '-----------------------------------------------------------------------------------------------------
    Public Sub ApplyColumnTypeFormats(ByRef grid As DataGridView, ByRef columnTypes() As String, Optional ByVal perform As Boolean = True, Optional ByVal fontSize As Integer = 9)
        Dim i As Integer

        i = 0

        Dim col As Integer = 0
        col = columnTypes.Length
        If columnTypes.Length > grid.Columns.Count Then
            col = grid.Columns.Count
        End If
        For i = 0 To col - 1
            Select Case columnTypes(i).ToUpper()
                Case "S"
                    grid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case "L"
                    grid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    grid.Columns(i).DefaultCellStyle.Format = "#,0"
                Case "C"
                    Call FormatAmountColumn(grid, i, True)
                Case "R"
                    grid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case "D"
                    Call FormatDateColumnCore(grid, i, True)
                Case "T"
                    Call FormatTimeColumnCore(grid, i, True)
                Case "N"
                    Call FormatDateTimeColumnCore(grid, i)
                Case Else
                    grid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End Select
        Next
        ' After the codes, row headers are renumbered, the font and row auto-sizing are set, and
        ' any "__code_width" header suffixes are applied on top, so a header suffix wins over the
        ' type code for the same column.
        Call NumberRowHeaders(grid)

        ' The C, D and T widths above were computed from the previous grid font size, and the
        ' auto-resize below can replace them when there are fewer than 1000 rows.
        grid.Font = New System.Drawing.Font("ＭＳ ゴシック", fontSize)

        grid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Dim bkby() As String = Nothing
        Call ReadColumnHeaderTypes(grid, bkby)
        If grid.RowCount < 1000 Then
            grid.AutoResizeColumns()
        End If

        ' perform True resumes the layout suspended by ApplyDefaultGridStyle; callers that pass
        ' False must resume it themselves.
        If perform Then
            grid.ResumeLayout()
            grid.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Parses captions of the form name__code_width. The text after the first "__" is split on "_":
    ''' its first piece is a type code handled as in ApplyColumnTypeFormats, and its second is the
    ''' width hint returned in widthHints, one entry per column, empty when absent. "Price__C_12"
    ''' formats the column as an amount, returns hint "12" and leaves caption "Price". "Note__X_5"
    ''' left-aligns, keeps the full caption and still returns hint "5".
    ''' </summary>
    Public Sub ReadColumnHeaderTypes(ByRef grid As DataGridView, ByRef widthHints() As String)
        Dim headerText As String = ""
        Dim headerParts() As String, typeParts() As String
        headerParts = New String() {}
        typeParts = New String() {}
        Dim bfound As Boolean = False
        ReDim widthHints(grid.Columns.Count - 1)
        Dim ba As Integer = 0
        For ba = 0 To grid.Columns.Count - 1
            headerText = grid.Columns(ba).HeaderText

            headerParts = Split(headerText, "__")
            If headerParts.Length <= 1 Then
                widthHints(ba) = ""
            Else
                typeParts = Split(headerParts(1), "_")
                If typeParts.Length <= 1 Then
                    widthHints(ba) = ""
                Else
                    widthHints(ba) = typeParts(1)
                End If
            End If
            If headerParts.Length <= 1 Then
            Else
                '書式設定
                bfound = False
                ' typeParts always has an element here, because Split returns at least one even
                ' for an empty suffix. "Name__" matches no code, so the column is left-aligned and
                ' its caption stays unchanged.
                typeParts(0) = typeParts(0).Trim().ToUpper()
                Select Case typeParts(0)
                    Case "S"
                        grid.Columns(ba).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        bfound = True
                    Case "L"
                        grid.Columns(ba).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        grid.Columns(ba).DefaultCellStyle.Format = "#,0"
                        bfound = True
                    Case "C"
                        Call FormatAmountColumn(grid, ba, True)
                        bfound = True
                    Case "R"
                        grid.Columns(ba).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        bfound = True
                    Case "D"
                        Call FormatDateColumnCore(grid, ba, True)
                        bfound = True
                    Case "T"
                        Call FormatTimeColumnCore(grid, ba, True)
                        bfound = True
                    Case "N"
                        Call FormatDateTimeColumnCore(grid, ba)
                        bfound = True
                    Case Else
                        grid.Columns(ba).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        bfound = False
                End Select
                ' Only recognized codes strip the suffix, so a caption is rewritten at most once,
                ' and later calls see no code for that column.
                If bfound Then
                    grid.Columns(ba).HeaderText = headerParts(0)
                End If
            End If

        Next

    End Sub
#End Region

#Region "１行の追加"
    '-----------------------------------------------------------------------------------------------------
    '１行の追加
    '-----------------------------------------------------------------------------------------------------
    '   機能    : データグリッドに行を追加する
    '   返り値  : 0 ～ = 追加した項目数
    '           : -1   = エラー
    '   引数    : grid AS DataGridView   ： 対象のデータグリッドビュー
    '             columnMap() As integer ： CKする項目番号
    '             csvLine   As string    :  CSV文字列
    '   備考    :
    '-----------------------------------------------------------------------------------------------------
    Public Function AddCsvRow(ByRef grid As DataGridView, ByRef columnMap() As Integer, ByVal csvLine As String, ByVal level As Integer, ByVal columnstart As Integer) As Integer
        Return AddCsvRowCore(grid, columnMap, csvLine, level, columnstart)
    End Function

    ''' <summary>
    ''' Splits one line with the given level and columnstart, picks the mapped fields, and appends
    ''' them as a new row. It returns the number of values added, or -1 after a message. With map
    ''' {0, 2, 5}, the line needs at least six fields: five give 5 &lt;= 5 and fail.
    ''' </summary>
    Public Function AddCsvRowCore(ByRef grid As DataGridView, ByRef columnMap() As Integer, ByVal csvLine As String, ByVal level As Integer, ByVal columnstart As Integer) As Integer
        Dim j1 As Integer
        j1 = 0
        Dim rowValues() As String
        Dim sourceValues() As String = New String() {}
        ReDim rowValues(columnMap.Length - 1)

        j1 = Parser.SplitCsvToArray(csvLine, sourceValues, level, columnstart, ",")
        ' The split must hold every field that the map picks, so a map may take fewer fields than
        ' the line has. There is no padding.
        If j1 <= columnMap.Max Then
            MsgBox("CSVの項目数が一致しません。on DGCSV_DGV_CSV行追加" & vbCrLf &
                    "予定の項目数=" & CStr(columnMap.Length) & vbCrLf &
                    "実際の項目数=" & CStr(j1) & vbCrLf &
                    "CSV 元文字列=" & csvLine, MsgBoxStyle.OkOnly)
            Return -1
        End If
        ' rowValues has exactly the map's length, so MapCsvIndexedValuesCore takes its indexed
        ' branch and sets rowValues(i) = sourceValues(columnMap(i)).
        j1 = MapCsvIndexedValuesCore(columnMap, sourceValues, rowValues)
        ' The String array is passed as the parameter array of Rows.Add, giving one value per
        ' column in column order.
        grid.Rows.Add(rowValues)
        Return rowValues.Length
    End Function
    Private Function SplitMappedCsvRow(ByRef columnMap() As Integer, ByVal csvLine As String) As String()
        Return SplitMappedCsvRowCore(columnMap, csvLine)
    End Function
    ''' <summary>
    ''' Header variant of the row split. It returns exactly columnMap.Length values on success and
    ''' an empty array after the mismatch message, and it does not touch the grid.
    ''' </summary>
    Private Function SplitMappedCsvRowCore(ByRef columnMap() As Integer, ByVal csvLine As String) As String()

        Dim emptyResult() As String
        Dim j1 As Integer = 0
        Dim mappedValues() As String
        Dim sourceValues() As String = New String() {}
        ReDim mappedValues(columnMap.Length - 1)
        emptyResult = New String() {}

        j1 = Parser.SplitCsvToArray(csvLine, sourceValues, 0, 0, ",")
        If j1 <= columnMap.Max Then
            MsgBox("CSVの項目数が一致しません。on DGCSV_DGV_CSV行追加" & vbCrLf &
                    "予定の項目数=" & CStr(columnMap.Length) & vbCrLf &
                    "実際の項目数=" & CStr(j1) & vbCrLf &
                    "CSV 元文字列=" & csvLine, MsgBoxStyle.OkOnly)
            Return emptyResult
        End If
        j1 = MapCsvIndexedValuesCore(columnMap, sourceValues, mappedValues)
        Return mappedValues

    End Function
#End Region

#Region "列の配置・書式"
    ''' <summary>
    ''' RightAlignColumn and RightAlignColumnStyle, like the two left-align methods below, set the
    ''' same default cell alignment and differ only in name. An index outside the column range
    ''' raises an exception.
    ''' </summary>
    Public Sub RightAlignColumn(ByRef grid As DataGridView, ByVal columnIndex As Integer)
        grid.Columns(columnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    End Sub
    Public Sub RightAlignColumnStyle(ByRef grid As DataGridView, ByVal columnIndex As Integer)
        grid.Columns(columnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    End Sub
    Public Sub LeftAlignColumn(ByRef grid As DataGridView, ByVal columnIndex As Integer)
        grid.Columns(columnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
    End Sub
    Public Sub LeftAlignColumnStyle(ByRef grid As DataGridView, ByVal columnIndex As Integer)
        grid.Columns(columnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
    End Sub

    '金額の列を３桁区切りの表示にする
    Public Sub FormatNumericColumn(ByRef grid As DataGridView, ByVal columnIndex As Integer, ByVal convertValues As Boolean)
        Call FormatAmountColumn(grid, columnIndex, convertValues)
    End Sub
    ''' <summary>
    ''' With convertValues, it rewrites each cell as a grouped whole-number string and sizes the
    ''' column from the longest result; without it, only the display format is set. Width is font
    ''' size x max(length, 10) x 0.7: at 9 pt, "1,234,567" (9 characters) still gets 9 x 10 x 0.7 =
    ''' 63, and a 13-character value gets CInt(81.9) = 82. A column index past the last column
    ''' returns without changes.
    ''' </summary>
    Public Sub FormatAmountColumn(ByRef grid As DataGridView, ByVal columnIndex As Integer, ByVal convertValues As Boolean)
        Dim rowIndex As Integer, maxLength As Integer
        Dim amount As Decimal
        Dim text As String = ""
        rowIndex = 0
        maxLength = 0
        If grid.ColumnCount <= columnIndex Then
            Exit Sub
        End If
        If convertValues Then
            For rowIndex = 0 To grid.Rows.Count - 1
                Try
                    ' A failing conversion, such as text that is not a number, is swallowed and
                    ' the cell keeps its value. Fractions are rounded to whole numbers in the new
                    ' text.
                    amount = CDec(grid(columnIndex, rowIndex).Value)
                    text = amount.ToString("#,##0")
                    grid(columnIndex, rowIndex).Value = text
                    If text.Length > maxLength Then
                        maxLength = text.Length
                    End If
                Catch ex As Exception
                End Try
            Next
        Else
            grid.Columns(columnIndex).DefaultCellStyle.Format = "#,##0"
        End If
        If maxLength < 10 Then
            maxLength = 10
        End If
        grid.Columns(columnIndex).Width = CInt(grid.Font.Size * maxLength * 0.7)
        grid.Columns(columnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    End Sub

    '日付の列を yyyy/MM/dd 表示にする
    Public Sub FormatDateColumn(ByRef grid As DataGridView, ByVal columnIndex As Integer, ByVal convertValues As Boolean)
        Call FormatDateColumnCore(grid, columnIndex, convertValues)
    End Sub
    ''' <summary>
    ''' Only values that are exactly 8 characters after trimming are split 4+2+2 with slashes, so
    ''' "12345678" becomes "1234/56/78"; other lengths stay as they were. The width is fixed at font
    ''' size x 10 x 0.9, which is 81 at 9 pt, and the column is left-aligned.
    ''' </summary>
    Public Sub FormatDateColumnCore(ByRef grid As DataGridView, ByVal columnIndex As Integer, ByVal convertValues As Boolean)
        Dim rowIndex As Integer = 0
        Dim text As String = ""
        If convertValues Then
            For rowIndex = 0 To grid.Rows.Count - 1
                text = grid(columnIndex, rowIndex).Value.ToString().Trim()
                If text.Length = 8 Then
                    grid(columnIndex, rowIndex).Value = text.Substring(0, 4) & "/" & text.Substring(4, 2) & "/" & text.Substring(6, 2)
                End If
            Next
        Else
            grid.Columns(columnIndex).DefaultCellStyle.Format = "####/##/##"
        End If
        grid.Columns(columnIndex).Width = CInt(grid.Font.Size * 10.0F * 0.9)
        grid.Columns(columnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
    End Sub

    '時刻の列を HH:mm:ss 表示にする
    Public Sub FormatTimeColumn(ByRef grid As DataGridView, ByVal columnIndex As Integer, ByVal convertValues As Boolean)
        Call FormatTimeColumnCore(grid, columnIndex, convertValues)
    End Sub
    ''' <summary>
    ''' Converts whole numbers in HHmmss form to text with colons through the custom "##:##:##"
    ''' format, so 93015 becomes "9:30:15" and 123000 becomes "12:30:00". Zero, negatives and values
    ''' above 240000 are left unchanged. Any exception stops the loop with a message and skips the
    ''' width and alignment settings, while rows already converted stay converted.
    ''' </summary>
    Public Sub FormatTimeColumnCore(ByRef grid As DataGridView, ByVal columnIndex As Integer, ByVal convertValues As Boolean)
        Dim rowIndex As Integer = 0
        Dim timeValue As Integer = 0
        Try
            If convertValues Then
                For rowIndex = 0 To grid.Rows.Count - 1
                    timeValue = Parser.ToIntSafe(grid(columnIndex, rowIndex).Value.ToString())
                    If timeValue > 0 And timeValue <= 240000 Then
                        grid(columnIndex, rowIndex).Value = timeValue.ToString("##:##:##")
                    End If
                Next
            Else
                grid.Columns(columnIndex).DefaultCellStyle.Format = "##:##:##"
            End If
        Catch ex As Exception
            MsgBox("時刻の書式変換に失敗しました on DGCSV_DGV_列書式_時刻" & vbCrLf & CStr(timeValue) & vbCrLf & ex.Message)
            Exit Sub
        End Try
        ' Width is font size x 8 x 0.9, which CInt turns into 65 at 9 pt.
        grid.Columns(columnIndex).Width = CInt(grid.Font.Size * 8.0F * 0.9)
        grid.Columns(columnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    End Sub

    '日時の列を書式変換する
    Public Sub FormatDateTimeColumn(ByRef grid As DataGridView, ByVal columnIndex As Integer)
        Call FormatDateTimeColumnCore(grid, columnIndex)
    End Sub
    ''' <summary>
    ''' Rewrites every cell through Parser.FormatDateByLength and sizes the column to the longest
    ''' result at font size x length x 0.9; 9 pt and 19 characters give CInt(153.9) = 154. A failure
    ''' shows the failing cell's value and stops, keeping the old width and alignment, while rows
    ''' before it stay converted.
    ''' </summary>
    Public Sub FormatDateTimeColumnCore(ByRef grid As DataGridView, ByVal columnIndex As Integer)
        Dim maxLength As Integer
        Dim rowIndex As Integer = 0
        Dim textLength As Integer
        Dim text As String = ""
        maxLength = 0
        textLength = 0
        Try
            For rowIndex = 0 To grid.Rows.Count - 1
                text = Parser.FormatDateByLength(CStr(grid(columnIndex, rowIndex).Value))
                grid(columnIndex, rowIndex).Value = text
                textLength = text.Length
                If maxLength < textLength Then
                    maxLength = textLength
                End If
            Next
        Catch ex As Exception
            MsgBox("日時の書式変換に失敗しました on DGCSV_DGV_列書式_時刻" & vbCrLf & grid(columnIndex, rowIndex).Value & vbCrLf & ex.Message)
            Exit Sub
        End Try
        grid.Columns(columnIndex).Width = CInt(grid.Font.Size * maxLength * 0.9)
        grid.Columns(columnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    End Sub

    '列を最後に追加する
    Public Sub AddTextColumn(ByRef grid As DataGridView, ByVal columnName As String)
        Call AddTextColumnCore(grid, columnName)
    End Sub
    ''' <summary>
    ''' Appends a plain text column at the end of the collection, with both Name and HeaderText set
    ''' to columnName.
    ''' </summary>
    Public Sub AddTextColumnCore(ByRef grid As DataGridView, ByVal columnName As String)
        Dim newColumn As New DataGridViewTextBoxColumn()
        newColumn.Name = columnName
        newColumn.HeaderText = columnName
        grid.Columns.Add(newColumn)
    End Sub

    '列を指定位置に挿入する
    Public Sub InsertTextColumn(ByRef grid As DataGridView, ByVal columnName As String, ByVal position As Integer)
        Call InsertTextColumnCore(grid, columnName, position)
    End Sub
    ''' <summary>
    ''' Inserts at position and shifts later columns right; position may run from 0 up to the
    ''' current count, where the column is appended.
    ''' </summary>
    Public Sub InsertTextColumnCore(ByRef grid As DataGridView, ByVal columnName As String, ByVal position As Integer)
        Dim newColumn As New DataGridViewTextBoxColumn()
        newColumn.Name = columnName
        newColumn.HeaderText = columnName
        grid.Columns.Insert(position, newColumn)
    End Sub
#End Region

#Region "項目の並び替え"
    Public Function MapCsvValues(ByRef sourceValues() As String, ByRef targetValues() As String) As Integer
        Return MapCsvValuesCore(sourceValues, targetValues)
    End Function
    ''' <summary>
    ''' Calls the indexed mapper with the one-element map {0}. A target of length 1 receives
    ''' sourceValues(0), while a longer target takes the positional branch and copies
    ''' sourceValues(i) for each i, so the source must be at least as long as the target.
    ''' </summary>
    Public Function MapCsvValuesCore(ByRef sourceValues() As String, ByRef targetValues() As String) As Integer
        Dim columnMap() As Integer
        Dim defaultMap() As Integer = {0}
        columnMap = defaultMap
        Return MapCsvIndexedValuesCore(columnMap, sourceValues, targetValues)
    End Function
    Public Function MapCsvIndexedValues(ByRef columnMap() As Integer, ByRef sourceValues() As String, ByRef targetValues() As String) As Integer
        Return MapCsvIndexedValuesCore(columnMap, sourceValues, targetValues)
    End Function
    ''' <summary>
    ''' Chooses between two copies by comparing lengths. When the map has at least as many entries
    ''' as targetValues, slot i takes sourceValues(columnMap(i)) and surplus map entries are
    ''' ignored; otherwise the map is ignored and slot i takes sourceValues(i). With map {2, 0} and
    ''' source {"a","b","c"}, a two-slot target gets {"c","a"}, and a three-slot target gets
    ''' {"a","b","c"}. The return is always 1, and targetValues must be sized beforehand.
    ''' </summary>
    Public Function MapCsvIndexedValuesCore(ByRef columnMap() As Integer, ByRef sourceValues() As String, ByRef targetValues() As String) As Integer
        Dim i As Integer
        If columnMap.Length >= targetValues.Length Then
            For i = 0 To targetValues.Length - 1
                targetValues(i) = sourceValues(columnMap(i))
            Next
        Else
            For i = 0 To targetValues.Length - 1
                targetValues(i) = sourceValues(i)
            Next
        End If
        Return 1
    End Function
#End Region

#Region " 列の文字種から配置を設定する "
    '-----------------------------------------------------------------------------------------------------
    ' 列の文字種から配置を設定する
    '-----------------------------------------------------------------------------------------------------
    '   機能    : 各列の文字種を判断して、左寄せ・右寄せを設定する。
    '   返り値  :
    '   引数    : grid AS DataGridView  ： 対象のデータグリッドビュー
    '   備考    :
    '-----------------------------------------------------------------------------------------------------
    Public Sub ApplyColumnStyles(ByRef grid As DataGridView)
        Call ApplyColumnAlignmentsByKind(grid)
    End Sub
    ''' <summary>
    ''' Aligns each column by the kind sampled from its first 101 rows: "H" and "S" left, "D", "T"
    ''' and "C" right. "L", which DetectColumnKindFromValues returns for plain numbers of varying
    ''' length, matches no case, so the column keeps its current alignment.
    ''' </summary>
    Public Sub ApplyColumnAlignmentsByKind(ByRef grid As DataGridView)
        Dim bx As Integer = 0
        Dim bb As String

        For bx = 0 To grid.ColumnCount - 1
            bb = ReadColumnSampleValue(grid, bx, 100)
            Select Case bb
                Case "H"
                    grid.Columns(bx).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case "D"
                    grid.Columns(bx).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case "T"
                    grid.Columns(bx).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case "C"
                    grid.Columns(bx).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case "S"
                    grid.Columns(bx).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End Select
        Next
    End Sub
    '-----------------------------------------------------------------------------------------------------
    ' 列の 文字種を返す
    '-----------------------------------------------------------------------------------------------------
    '   機能    : "H"=英数文字種、"D"=日付、"C"=金額、"L"=数値、"S"＝文字列
    '   返り値  :
    '   引数    : grid AS DataGridView  ： 対象のデータグリッドビュー
    '           : col as Integer        : 列番号
    '           : p  as integer         ： Max 何行目まで
    '   備考    :
    '-----------------------------------------------------------------------------------------------------
    Public Function GetColumnKindCodes(ByRef grid As DataGridView) As String()
        Return ReadColumnKindCodes(grid)
    End Function
    ''' <summary>
    ''' Builds one kind code per column, using the same sampling as the alignment step and growing
    ''' the array by one element per column; a grid without columns gives an empty array.
    ''' </summary>
    Public Function ReadColumnKindCodes(ByRef grid As DataGridView) As String()
        Dim bx As Integer = 0
        Dim bb() As String
        bb = New String() {}
        For bx = 0 To grid.ColumnCount - 1
            ReDim Preserve bb(bx)
            bb(bx) = ReadColumnSampleValue(grid, bx, 100)
        Next

        Return bb
    End Function

    Public Function GetColumnSampleValue(ByRef grid As DataGridView, ByVal col As Integer, Optional ByVal p As Integer = 100) As String
        Return ReadColumnSampleValue(grid, col, p)
    End Function
    ''' <summary>
    ''' Collects trimmed text from rows 0 to p, capped at the last row, so the default p of 100
    ''' reads up to 101 rows. Cell values pass through Parser.DefaultForDbNull before CStr. On an
    ''' empty grid bt is -1, samples is empty, and the classifier returns "S".
    ''' </summary>
    Public Function ReadColumnSampleValue(ByRef grid As DataGridView, ByVal col As Integer, Optional ByVal p As Integer = 100) As String
        Dim samples() As String
        Dim bt As Integer
        If p > grid.RowCount - 1 Then
            bt = grid.RowCount - 1
        Else
            bt = p
        End If

        ReDim samples(bt)
        For i = 0 To bt
            samples(i) = Trim(CStr(Parser.DefaultForDbNull(grid(col, i).Value)))
        Next

        Return DetectColumnKindFromValues(samples)
    End Function
    Public Function DetectColumnKind(ByRef values() As String) As String
        Return DetectColumnKindFromValues(values)
    End Function
    ''' <summary>
    ''' Classifies a column from sample texts in one pass. "0" and blank values are only counted;
    ''' every other value contributes a character kind from GetCharKind and its length. The
    ''' resulting code depends on whether all counted values share one length, whether that length
    ''' is 8, the combined kind, and whether every sample falls between 19800101 and 20500101, which
    ''' is what turns 8-digit columns into "D".
    ''' </summary>
    Public Function DetectColumnKindFromValues(ByRef values() As String) As String
        Dim value As String = ""

        Dim curLength As Integer = -1
        Dim prevLength As Integer = -1
        Dim allBlank As Boolean = True
        Dim allBlankText As Boolean = True
        Dim sameLength As Boolean = True
        Dim zeroCount As Integer = 0
        Dim emptyCount As Integer = 0
        Dim isFirst As Boolean = True
        Dim kind As Integer = 0
        Dim bkN As Integer = 0
        Dim inDateRange As Boolean = True

        For i = 0 To values.Length - 1

            value = values(i).Trim()

            ' Blank and "0" values leave the kind and the length tracking untouched, so a column
            ' of amounts with many zeros is judged by its non-zero entries.
            If value = "0" Or value = "" Then
                If value = "0" Then
                    zeroCount += 1
                End If
                If value = "" Then
                    emptyCount += 1
                End If
            Else
                allBlank = False
                allBlankText = False
                ' Kinds combine with a fixed precedence. KindOther sticks once seen, 2 and 3
                ' replace each other so the later one wins, and 1 is kept only while nothing else
                ' has been seen. Samples "A1" then "1,0" end as 2, the reverse order ends as 3,
                ' and "5" after "1,0" keeps 2.
                Select Case GetCharKind(value)
                    Case KindOther
                        kind = KindOther
                    Case 2
                        If kind = KindOther Then
                        Else
                            kind = 2
                        End If
                    Case 3
                        If kind = KindOther Then
                        Else
                            kind = 3
                        End If
                    Case 1
                        If kind <> KindOther And kind <> 2 And kind <> 3 Then
                            kind = 1
                        End If
                    Case Else
                End Select
            End If
            ' The range test runs for every sample, blanks and "0" included, so inDateRange stays
            ' True only if each sample's ToIntSafe value lies inside the range.
            If Parser.ToIntSafe(value) > 20500101 Or Parser.ToIntSafe(value) < 19800101 Then
                inDateRange = False
            End If

            ' The first non-blank, non-"0" value sets the reference length, and each later one
            ' must match the one before it; curLength ends as the length of the last such value.
            If isFirst Then
                If value = "0" Or value = "" Then
                Else
                    curLength = value.Length
                    prevLength = curLength
                    isFirst = False
                End If
            Else
                If value = "0" Or value = "" Or prevLength < 0 Then
                Else
                    curLength = value.Length
                    If curLength <> prevLength Then
                        sameLength = False
                    End If
                    prevLength = curLength
                End If
            End If

        Next

        ' allBlankText and allBlank are cleared together, so these two tests split the
        ' all-blank-or-zero case: blanks only give "S", while any "0" among them gives "C". For
        ' example, {"0", "", ""} returns "C".
        If allBlankText And zeroCount = 0 Then
            Return "S"
        End If

        If allBlank Then
            Return "C"
        End If

        ' For same-length columns, eight-character digit-only values become "D" when all samples
        ' are in range and "H" otherwise; {"12345678", "87654321"} gives "H" because 12345678 is
        ' below 19800101. Digit-only values of any other single length, and letter-digit codes,
        ' give "H". Numbers with signs or separators give "C", and KindOther gives "S".
        If sameLength Then
            If curLength = 8 Then
                If kind = 1 Then
                    If inDateRange Then
                        Return "D"
                    Else
                        Return "H"
                    End If
                ElseIf kind = 3 Then
                    Return "H"
                ElseIf kind = 2 Then
                    Return "C"
                Else
                    Return "S"
                End If
            Else
                If kind = 1 Or kind = 3 Then
                    Return "H"
                ElseIf kind = 2 Then
                    Return "C"
                Else
                    Return "S"
                End If
            End If

        Else
            If kind = 1 Then
                Return "L"
            ElseIf kind = 2 Then
                Return "C"
            Else
                Return "S"
            End If
        End If

    End Function
    Public Function GetKindLabel(ByVal kindCode As String) As String
        Return GetKindDisplayName(kindCode)
    End Function
    ''' <summary>
    ''' Maps a kind code to its Japanese display label; codes without a case, including "L" and
    ''' lower-case letters, get the undecided label.
    ''' </summary>
    Public Function GetKindDisplayName(ByVal kindCode As String) As String
        Dim code As String = kindCode
        Select Case code
            Case "H"
                Return "コード"
            Case "D"
                Return "日付"
            Case "T"
                Return "時刻"
            Case "C"
                Return "金額"
            Case "S"
                Return "文字列"
            Case Else
                Return "未定"
        End Select
    End Function
    ''' <summary>
    ''' Scans the characters of the trimmed value and sets flags for digits, a minus in first
    ''' position, comma, period or backslash, ASCII letters, and anything else, including a minus
    ''' elsewhere, inner spaces and full-width characters. It returns 1 for digits only, 2 for
    ''' digits with a leading minus or those separators but no letters, 3 for digits and/or letters
    ''' only, and KindOther otherwise. "-1,200" gives 2, "AB12" gives 3, and "12-34" and an empty
    ''' value give KindOther.
    ''' </summary>
    Private Function GetCharKind(ByVal value As String) As Integer
        Dim ch As String
        Dim bk1 As Boolean = False '0～9
        Dim bk3 As Boolean = False 'マイナス
        Dim bk4 As Boolean = False '半角カンマ・ピリオドなどの記号
        Dim bk5 As Boolean = False 'それ以外の記号
        Dim bk6 As Boolean = False '大文字・小文字

        bk3 = False
        bk4 = False
        bk5 = False
        bk6 = False

        Dim bx As Integer

        value = value.Trim()

        For bx = 0 To value.Length - 1
            ch = value.Substring(bx, 1)
            Select Case ch
                Case "0" To "9"
                    bk1 = True
                Case "-"
                    If bx = 0 Then
                        bk3 = True
                    Else
                        bk5 = True
                    End If
                Case ",", ".", "\"
                    bk4 = True
                Case "A" To "Z"
                    bk6 = True
                Case "a" To "z"
                    bk6 = True
                Case Else
                    bk5 = True
            End Select

        Next

        If bk1 And (bk3 = False) And (bk4 = False) And (bk6 = False) And (bk5 = False) Then
            Return 1
        Else
            If bk1 And (bk3 Or bk4) And (bk6 = False) And (bk5 = False) Then
                Return 2
            Else
                If (bk1 Or bk6) And (bk3 = False) And (bk4 = False) And (bk5 = False) Then
                    Return 3
                Else
                    Return KindOther
                End If
            End If
        End If

    End Function
#End Region

#Region "セル内容のチェック"
    '-----------------------------------------------------------------------------------------------------
    'セル内容のチェック
    '-----------------------------------------------------------------------------------------------------
    '   機能    : 指定列の桁数と文字種をチェックし、全角・半角変換した値を書き戻す
    '   返り値  : Integer   ：1=正常 -1=エラー
    '   引数    : grid AS DataGridView  ： 対象のデータグリッドビュー
    '           : maskText as string    ： チェック条件
    '   備考    :
    '-----------------------------------------------------------------------------------------------------
    Public Function CheckColumnMask(ByRef grid As DataGridView, ByVal maskText As String) As Integer
        Return ValidateCellMasks(grid, maskText)
    End Function
    ''' <summary>
    ''' Applies each parsed rule to every row of its column in turn. It normalizes the text, checks
    ''' the length when ExpectedLength is positive, checks the pattern unless the rule allows blanks
    ''' and the cell is blank, then writes the normalized text back. The first failing cell shows a
    ''' message and returns -1, and cells already processed stay rewritten. A blank mask, or one
    ''' with no four-part entries, returns 1 without touching the grid.
    ''' </summary>
    Public Function ValidateCellMasks(ByRef grid As DataGridView, ByVal maskText As String) As Integer
        Dim rowIndex As Integer, ruleIndex As Integer
        Dim originalText As String
        Dim result As Integer, ruleCount As Integer
        Dim rules() As CellMaskRule = Nothing
        ruleCount = 0
        ruleIndex = 0
        rowIndex = 0
        originalText = ""
        maskText = maskText.Trim()
        If maskText = "" Then
            Return 1
        End If
        ruleCount = ParseCellMaskRules(maskText, rules)
        If ruleCount < 1 Then
            Return 1
        End If

        Dim cellText As String
        Dim checker As Regex
        Try
            For i = 0 To rules.Length - 1
                ruleIndex = i
                For j = 0 To grid.Rows.Count - 1
                    rowIndex = j
                    cellText = CStr(grid(rules(i).ColumnIndex, j).Value)
                    originalText = cellText
                    ' CheckKind "1" or "H" narrows full-width characters and upper-cases; "2" or
                    ' "Z" widens. Both conversions trim, so the length is checked after trimming;
                    ' other kinds leave the text as read.
                    If rules(i).CheckKind = "1" Or rules(i).CheckKind = "H" Then
                        cellText = StrConv(cellText, VbStrConv.Narrow).Trim().ToUpper()
                    End If
                    If rules(i).CheckKind = "2" Or rules(i).CheckKind = "Z" Then
                        cellText = StrConv(cellText, VbStrConv.Wide).Trim()
                    End If
                    If rules(i).ExpectedLength <> cellText.Length And rules(i).ExpectedLength > 0 Then
                        MessageBox.Show(CStr(rules(i).ColumnIndex) & " 列目の桁数が違います。 " & vbCrLf & vbCrLf &
                                        "行番号=" & CStr(j + 1) & vbCrLf &
                                        "列名称={ " & grid.Columns(rules(i).ColumnIndex).HeaderText & " }" & vbCrLf &
                                        "正しい桁数=" & CStr(rules(i).ExpectedLength) & vbCrLf &
                                        "現在の桁数=" & CStr(cellText.Length) & vbCrLf & vbCrLf &
                                        "項目内容={ " & cellText & " }" & vbCrLf &
                                        "CkMask=" & maskText, "マスタ編集", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        Return -1
                    End If
                    ' A non-positive ExpectedLength makes the column optional: blank cells skip
                    ' the pattern, while non-blank ones are still matched. The Regex is built per
                    ' cell, and IsMatch finds a match anywhere unless the pattern is anchored, so
                    ' "[0-9]+" accepts "A1".
                    If rules(i).ExpectedLength < 1 And cellText.Trim() = "" Then
                    Else
                        checker = New Regex(rules(i).Pattern)
                        If Not checker.IsMatch(cellText) Then
                            MessageBox.Show(CStr(rules(i).ColumnIndex) & " 列目の項目に不正な文字が含まれています。" & vbCrLf & vbCrLf &
                                            "行番号=" & CStr(j + 1) & vbCrLf &
                                            "列名称={ " & grid.Columns(rules(i).ColumnIndex).HeaderText & " }" & vbCrLf &
                                            "項目内容={ " & cellText & " }" & vbCrLf &
                                            "CkMask=" & maskText, "編集", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                            Return -1
                        End If
                    End If
                    grid(rules(i).ColumnIndex, j).Value = cellText
                Next
            Next
            ' Any exception, such as a rule column beyond the grid or an invalid pattern, lands in
            ' the Catch, which reports the rule and row indexes and returns -1.
            result = 1
        Catch ex As Exception
            MessageBox.Show("データグリッド文字種  チェックエラー（想定外）on DGCSV_AtDataGrid_CodeMaskCk" & vbCrLf & vbCrLf &
                            "bkK=" & CStr(ruleIndex) & vbCrLf &
                            "bkI=" & CStr(rowIndex) & vbCrLf &
                            "内容={ " & originalText & " }" & vbCrLf & vbCrLf &
                            "CkMask=" & maskText, "", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            result = -1
        End Try
        Return result
    End Function
    '-----------------------------------------------------------------------------------------------------
    '   機能    : "~!" 区切りのチェック条件（列番号~桁数~文字種~パターン）を分解する
    '   返り値  : Integer   ：読み込んだ条件数
    '   備考    : ParseColumnRulesCore と同じ形式。4項目でない条件は読み飛ばす
    '-----------------------------------------------------------------------------------------------------
    Private Function ParseCellMaskRules(ByVal maskText As String, ByRef rules() As CellMaskRule) As Integer
        Dim ruleCount As Integer = 0
        Dim fields() As String
        ' Entries are split on "~!" first and then on "~", so a pattern that contains "~" yields
        ' more than four parts and its rule is dropped. "2~5~H~^[0-9A-Z]+$~!4~0~2~.*" yields two
        ' rules: column 2 with five narrowed characters, and column 4 optional and widened. Val
        ' turns unreadable numbers into 0.
        Dim entries() As String = Split(maskText, "~!")
        If maskText.Trim() = "" Then
            Return 0
        End If
        For i = 0 To entries.Length - 1
            fields = Split(entries(i), "~")
            If fields.Length = 4 Then
                ' ReDim Preserve starts at index 0, so the array passed in is replaced by exactly
                ' ruleCount elements; when nothing parses, it stays as it was passed.
                ReDim Preserve rules(ruleCount)
                rules(ruleCount).ColumnIndex = CInt(Val(fields(0)))
                rules(ruleCount).ExpectedLength = CInt(Val(fields(1)))
                rules(ruleCount).CheckKind = fields(2).Trim()
                rules(ruleCount).Pattern = fields(3)
                ruleCount += 1
            End If
        Next
        Return ruleCount
    End Function
#End Region

#Region "列の設定"
    '-----------------------------------------------------------------------------------------------------
    '列の設定
    '-----------------------------------------------------------------------------------------------------
    '   機能    : "~!" 区切りの列設定文字列（列番号~順序~区分~名称）を分解する
    '   返り値  : Integer   ：読み込んだ設定数
    '   備考    :
    '-----------------------------------------------------------------------------------------------------
    Public Function ParseColumnRules(ByRef rules() As ColumnRule, ByVal ruleText As String) As Integer
        Return ParseColumnRulesCore(rules, ruleText)
    End Function
    ''' <summary>
    ''' Parses the same "~!" and "~" layout into column index, order, category and label, trimming
    ''' the two text parts. Entries without exactly four parts are skipped, and numbers that Val
    ''' cannot read become 0. The passed array is rebuilt from index 0 to exactly the parsed count,
    ''' or left as it was when the text is blank or nothing parses.
    ''' </summary>
    Public Function ParseColumnRulesCore(ByRef rules() As ColumnRule, ByVal ruleText As String) As Integer
        Dim ruleCount As Integer
        Dim fields() As String
        Dim entries() As String = Split(ruleText, "~!")
        ruleCount = 0
        fields = Nothing
        If ruleText.Trim() = "" Then
            Return 0
        End If
        ruleCount = 0
        For i = 0 To entries.Length - 1
            fields = Split(entries(i), "~")
            If fields.Length = 4 Then
                ReDim Preserve rules(ruleCount)
                rules(ruleCount).ColumnIndex = CInt(Val(fields(0)))
                rules(ruleCount).ColumnOrder = CInt(Val(fields(1)))
                rules(ruleCount).Category = fields(2).Trim()
                rules(ruleCount).Label = fields(3).Trim()
                ruleCount += 1
            End If
        Next
        Return ruleCount
    End Function
    Public Sub ApplyColumnRules(ByRef grid As DataGridView, ByRef rules() As ColumnRule)
        Call ApplyColumnRulesCore(grid, rules)
    End Sub
    ''' <summary>
    ''' Colors the columns that have a rule. Every column first gets ThemeColor05, then any column
    ''' whose index appears as a rule's ColumnIndex gets ThemeColor14. The alternating row color is
    ''' cleared when rules exist, so the colors show on every row, and set to AliceBlue when the
    ''' array is empty. Rule indexes outside the grid have no effect.
    ''' </summary>
    Public Sub ApplyColumnRulesCore(ByRef grid As DataGridView, ByRef rules() As ColumnRule)
        '設定が無い場合は何もしない
        Try
            If rules.Length > 0 Then
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        For i = 0 To grid.ColumnCount - 1
            grid.Columns(i).DefaultCellStyle.BackColor = Parser.ThemeColor05
        Next
        If rules.Length > 0 Then
            grid.AlternatingRowsDefaultCellStyle.BackColor = Nothing
        Else
            grid.AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
        End If
        For columnIndex = 0 To grid.ColumnCount - 1
            For ruleIndex = 0 To rules.Length - 1
                If rules(ruleIndex).ColumnIndex = columnIndex Then
                    grid.Columns(columnIndex).DefaultCellStyle.BackColor = Parser.ThemeColor14
                End If
            Next
        Next
    End Sub
#End Region

    ''' <summary>
    ''' One cell check parsed from a mask entry: column index, required length (0 or less means any
    ''' length, with blanks allowed), normalization kind, and regex pattern.
    ''' </summary>
    Private Structure CellMaskRule
        Public ColumnIndex As Integer
        Public ExpectedLength As Integer
        Public CheckKind As String
        Public Pattern As String
    End Structure

    ''' <summary>
    ''' Public so callers can hold parsed column settings. ParseColumnRulesCore fills all four
    ''' fields, and in this class ApplyColumnRulesCore reads ColumnIndex.
    ''' </summary>
    Public Structure ColumnRule
        Public ColumnIndex As Integer
        Public ColumnOrder As Integer
        Public Category As String
        Public Label As String
    End Structure

End Class
