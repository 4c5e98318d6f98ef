' Collects the program's file-system chores in one WinForms-bound class: wildcard and regex name
' filtering, text logging with retry, splitting and merging files, name cleaning and length
' scoring, path string work, numbered backup rotation, bulk copy, rename and date jobs over folder
' trees, and finding a writable data folder that is then recorded in the current user's registry.
' Most methods stand alone and keep no state; what they share are the Helper string utilities,
' FormatIndex for three-digit suffixes, and the TestFolderWritable/TestFileWritable probes that
' the folder-locating methods use as their yes/no test. Errors are mostly shown in message boxes
' and signalled by -1, 0 or empty strings, so callers must check return values. Bulk jobs report
' progress through a Label and pump the message loop with DoEvents, so they belong on the UI
' thread.
Imports System.IO
Imports System.Text


Public Class FileManager

    '----------------------------------------------------------------
    '　定数定義
    '----------------------------------------------------------------
    Public Const VersionInfo As String = "1.0.0.0,   2014/11/15"
    ''' <summary>
    ''' Two-character sequence that EncodeFileName writes for each '\' when it flattens a path into
    ''' one file name, and that DecodeFileName turns back into '\'. EncodeFileName refuses any path
    ''' that already contains it, so the mapping can be reversed.
    ''' </summary>
    Public Const PathSeparatorEscape As String = "~!"
    ''' <summary>
    ''' EncodeFileName writes this in place of ':', because a drive colon cannot appear in a file
    ''' name. DecodeFileName does not convert it back.
    ''' </summary>
    Public Const ColonEscape As String = "^"

    Private mFileNames() As String = New String() {}
    Private mFolderNames() As String = New String() {}

    '　ルートフォルダ名
    Private Const DefaultRootFolder As String = "\At"

    ''' <summary>
    ''' Shared AppUtilities instance that supplies the prefix/suffix trimming, substring, label and
    ''' byte-count helpers used throughout. It is a Protected, writable field, so a subclass can
    ''' assign a different instance.
    ''' </summary>
    Protected Helper As New AppUtilities

    ' ファイル名長さの計算モード／ショートカット作成先
    Public Const LengthModeFullPath As Int32 = 3
    ''' <summary>
    ''' Values for CreateShortcut's pLocation. Only Desktop, StartMenu and Custom are tested there;
    ''' any other value, LocationUnspecified included, starts from the desktop.
    ''' </summary>
    Public Const LocationDesktop As Int32 = 1
    Public Const LocationUnspecified As Int32 = 2
    Public Const LocationStartMenu As Int32 = 5
    Public Const ResponseYes As Int32 = 6
    Public Const LocationCustom As Int32 = 99

    ''' <summary>
    ''' Key path below HKEY_CURRENT_USER. RegisterInstallInfo appends the assembly name (or a given
    ''' flag) to it and writes the three value names declared below.
    ''' </summary>
    Private Const RegistryRoot As String = "Software\MiroZa\"
    Private Const RegInstallFolderName As String = "InstallFolder"
    Private Const RegDataFolderName As String = "DataFolder"
    Private Const RegInstallDateName As String = "RegInstallDate"

    'このクラスで利用する構造体
    ' GetFileList の 1件
    Public Structure FileEntry
        ''' <summary>
        ''' One result of GetFileList. When BaseFolder is a prefix of the file's path, RelativePath
        ''' is that path with BaseFolder and the following '\' removed, so BaseFolder &amp; '\'
        ''' &amp; RelativePath rebuilds it.
        ''' </summary>
        Public RelativePath As String
        Public BaseFolder As String
    End Structure

#Region "文字列操作"

#Region "パターンマッチ チェック"
    ' 指定されたファイルマスク（複数）でのファイルリストを作成するため、
    ' マスク文字列をRegex形式に変換する。

    ' Wildcard（?,*）を"正規表現"形式に変換する
    ' 変換文字列を返す
    Public Function WildcardToRegex(ByVal pWkMask As String,
              Optional ByVal pUpperLower As Boolean = True) As String

        '----------------------------------------------------------------
        'パラメータ      pWkMask     : (I/ )
        '      マスク文字列
        '                pUpperLower : (I/ )
        '      True ;小文字に変換する
        ' インターフェイス  1=(*,?)->正規表現に変換
        '----------------------------------------------------------------
        Dim wToChar As String = ""
        Dim wToMaskDir As String = ""
        pWkMask = pWkMask.Trim

        ' Each character is handled on its own: '*' becomes '.*', '?' becomes '.', and everything
        ' else goes through Regex.Escape so that characters such as '.' or '+' match literally.
        For wCnt As Int32 = 0 To pWkMask.Length - 1
            wToChar = pWkMask.Substring(wCnt, 1)
            Select Case wToChar
                Case "*"
                    wToMaskDir = wToMaskDir & ".*"
                Case "?"
                    wToMaskDir = wToMaskDir & "."
                Case Else
                    wToMaskDir = wToMaskDir & System.Text.RegularExpressions.Regex.Escape(wToChar)
            End Select
        Next
        ' Lowercasing happens after escaping, so the name being tested must be lowercased as well.
        ' The array overload of IsFileMatch does that when its own pUpperLower is True.
        If pUpperLower = True Then
            wToMaskDir = wToMaskDir.ToLower
        End If
        ' The anchors make the mask match the whole name rather than a substring. Example: ' *.TXT
        ' ' trims to '*.TXT', becomes '.*\.TXT', lowercases to '.*\.txt' and is returned as
        ' '^.*\.txt$'.
        Return "^" & wToMaskDir & "$"
    End Function

    ' 文字列（，区切り）の Wildcard（?,*）を"正規表現"形式に変換する
    ' 変換文字列配列を返す
    Public Function SplitWildcards(ByVal pWkMask As String,
              Optional ByVal pUpperLower As Boolean = True) As String()

        Dim wFromMask As String = ""
        Dim wWkMask() As String = New String() {}
        Dim wWkRegMask() As String = New String() {}
        Dim wWkCnt As Int32
        Dim wWC As Int32

        wFromMask = pWkMask
        ' Splits on commas. Each piece is trimmed in the loop, and empty pieces (from ',,' or a
        ' trailing comma) are dropped instead of becoming '^$'.
        wWkMask = Split(wFromMask, ",")

        ' pWkMask は正規表現に直す。
        wWkCnt = 0
        For wWC = 0 To wWkMask.Length - 1
            wWkMask(wWC) = wWkMask(wWC).Trim
            If wWkMask(wWC) <> "" Then
                ' Grows the result by one slot for each kept mask. wWkCnt counts the kept masks,
                ' so gaps in the input leave no holes in the output.
                ReDim Preserve wWkRegMask(wWkCnt)
                wWkRegMask(wWkCnt) = WildcardToRegex(wWkMask(wWC), pUpperLower)
                wWkCnt = wWkCnt + 1
            End If
        Next

        ' Example: '*.txt, ,*.LOG' yields {'^.*\.txt$', '^.*\.log$'}. A blank string yields an
        ' empty array, not Nothing.
        Return wWkRegMask
    End Function

    ' 対象ファイル名が指定されたファイルマスクにマッチするかどうかを調査
    ' Input：ファイル名；
    '        Include_Exclude条件    （，区切り複数セット）
    Public Function IsFileMatch(ByVal pFileName As String,
                ByVal pInMask As String, ByVal pExMask As String,
                Optional ByVal pUpperLower As Boolean = True) As Boolean

        '---------------------------------------------------
        ' マスク文字列をRegex形式に変換
        '---------------------------------------------------
        Dim wFromMask() As String
        Dim wToMask() As String
        '---------------------------------------------------
        If pInMask.Trim = "" Then
            ' A blank mask becomes Nothing. The array overload reads Nothing as 'no list at all'
            ' and skips that stage.
            wFromMask = Nothing
        Else
            wFromMask = SplitWildcards(pInMask, pUpperLower)
        End If
        If pExMask.Trim = "" Then
            wToMask = Nothing
        Else
            wToMask = SplitWildcards(pExMask, pUpperLower)
        End If
        ' Passes the converted include list as the overload's second argument and the exclude list
        ' as its third, and always asks for lowercase comparison. The overload names its second
        ' parameter pExMask and its third pInMask.
        Return IsFileMatch(pFileName, wFromMask, wToMask, True)

    End Function

    'IsFileMatch でのマスクは、WildCard形式ではなく正規表現でのマスク配列として渡すこと。
    Public Function IsFileMatch(ByVal pFileName As String,
                ByVal pExMask() As String, ByVal pInMask() As String,
                Optional ByVal pUpperLower As Boolean = True) As Boolean

        Dim wRegMask As String = ""
        Dim wWC As Int32
        ' Lowercasing the name here pairs with masks built with pUpperLower True, whose text is
        ' already lowercase.
        If pUpperLower = True Then
            pFileName = pFileName.ToLower
        End If
        Try

            ' 除外マスクに該当する場合、即復帰
            If Not pExMask Is Nothing Then
                If Not pExMask Is Nothing Then
                    For wWC = 0 To pExMask.Length - 1
                        ' Trimming writes back into the caller's array: a ByVal array parameter
                        ' still refers to the same array object.
                        pExMask(wWC) = pExMask(wWC).Trim
                        If pExMask(wWC) <> "" Then
                            ' Each entry is rewritten by MaskToPattern before it reaches
                            ' Regex.IsMatch.
                            wRegMask = MaskToPattern(pExMask(wWC))
                            If System.Text.RegularExpressions.Regex.IsMatch(pFileName, wRegMask) = True Then
                                IsFileMatch = False
                                Exit Function
                            End If
                        End If
                    Next
                End If
            End If

            ' 取り込みマスクが、Nothingならば入力対象
            If pInMask Is Nothing Then
                ' With no include list, every name that was not excluded is accepted.
                IsFileMatch = True
                Exit Function
            End If

            ' 取り込みマスクの、いずれかに該当する場合～対象
            For wWC = 0 To pInMask.Length - 1
                pInMask(wWC) = pInMask(wWC).Trim
                If pInMask(wWC) <> "" Then
                    wRegMask = MaskToPattern(pInMask(wWC))
                    If System.Text.RegularExpressions.Regex.IsMatch(pFileName, wRegMask) = True Then
                        IsFileMatch = True
                        Exit Function
                    End If
                End If
            Next

            ' Reached when an include list exists but none of its entries matched. The result is
            ' still True, so in this overload only an exclusion match yields False.
            IsFileMatch = True

        Catch ex As Exception
            ' Any exception, such as a pattern that Regex rejects, is shown in a message box, and
            ' the file is then treated as matching.
            MessageBox.Show("Error on FileMaskCheck" & vbCrLf & vbCrLf _
                               & "pFileName=" & pFileName & vbCrLf _
                               & ex.Message,
                               "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            IsFileMatch = True
        End Try

    End Function

    ''' <summary>
    ''' Rewrites '.' to '\.' first and '*' to '.*' second. Doing it in the other order would escape
    ''' the '.' that the '*' rewrite inserts.
    ''' </summary>
    Private Function MaskToPattern(ByVal pStr As String) As String
        Dim wToMask As String = ""
        wToMask = Helper.ReplaceIgnoreCase(pStr, ".", "\.")
        wToMask = Helper.ReplaceIgnoreCase(wToMask, "*", ".*")
        Return wToMask
    End Function

#End Region

    'テキストファイル出力（文字列をそのまま出力する）
    Public Sub AppendLogLine(ByVal pFileName As String, ByVal pMsg As String,
            Optional ByVal pAppend As Boolean = True,
            Optional ByVal pTimeStamp As Boolean = False,
            Optional ByVal pEncoding As String = "shift_jis")
        '----------------------------------------------------------------
        'パラメータ      pFileName : (I/ ) 出力ファイル名
        '     出力するファイル名（フルパス）
        '                pMsg      : (I/ ) 入力行
        '     ファイル出力する行データ
        '                pAppend   : (I/ ) 入力上書き追記選択
        '     True ;追記    False ;上書き
        'パラメータ      pTimeStamp: (I/ ) 入力時刻挿入選択
        '     True ;挿入    False ;なし
        'パラメータ      pEncoding : (I/ ) 入力エンコーディング
        '     "shift_jis"（Windows 日本語)
        '     "UTF-8"  (etc Web表示)
        '   http://msdn.microsoft.com/ja-jp/library/system.text.encoding.aspx
        '----------------------------------------------------------------
        If pFileName.Trim = "" Then
            ' A blank file name makes the call a silent no-op.
            Exit Sub
        End If
        If pTimeStamp Then
            Dim wTimeStamp As String = ""
            ' The header reads '--- <assembly> - <major>:<minor>:<revision> --------' followed by
            ' the date and time as yyyyMMdd:HHmmss. Str puts a leading space before each
            ' non-negative version number, so each part shows one.
            wTimeStamp = wTimeStamp & "--- " _
            & My.Application.Info.AssemblyName & " - " & Str(My.Application.Info.Version.Major) _
            & ":" & Str(My.Application.Info.Version.Minor) _
            & ":" & Str(My.Application.Info.Version.Revision) & " --------"
            wTimeStamp = wTimeStamp _
            & Date.Now.ToString("yyyyMMdd") & ":" _
            & Date.Now.ToString("HHmmss") _
            & "  ----------------------"

            ' The header and the message are written by two separate calls, and each has its own
            ' retry loop.
            WriteTextSjisWithRetry(pFileName, wTimeStamp, pAppend, pEncoding)
        End If

        WriteTextSjisWithRetry(pFileName, pMsg, pAppend, pEncoding)

    End Sub

    Public Function WriteTextSjisWithRetry(ByVal pFileName As String, ByVal pMsg As String,
            Optional ByVal pAppend As Boolean = True,
            Optional ByVal pEncoding As String = "shift_jis") As Boolean

        Dim wRet As Int32
        Dim wErrMsg As String = ""
        Dim wCnt As Int32

        wRet = 0
        ' Makes up to 101 attempts (0 To 100), with AppUtilities.Sleep(100) after each failure.
        ' The first success returns True at once. The encoding is whatever pEncoding names,
        ' Shift_JIS by default.
        For wCnt = 0 To 100
            wRet = TryWriteText(pFileName, pMsg, pAppend, wErrMsg, pEncoding)
            If wRet > 0 Then
                Return True
            Else
                AppUtilities.Sleep(100)
            End If
        Next

        ' Only the last attempt's error text is shown, and the caller still gets False.
        MsgBox(wErrMsg)
        Return False

    End Function


    ' Log記録用
    Private Function TryWriteText(ByVal pFileName As String, ByVal pMsg As String,
            ByVal pAppend As Boolean, ByRef pErrMsg As String,
            Optional ByVal pEncoding As String = "shift_jis") As Int32
        Dim wEncoding As Encoding
        wEncoding = New UTF8Encoding(True)

        pErrMsg = ""
        ' Each call writes a complete line ending in CRLF, so consecutive appends never run
        ' together.
        If pMsg.EndsWith(vbCrLf) = False Then
            pMsg = pMsg & vbCrLf
        End If
        Try
            ' Encoding.GetEncoding resolves the name. An unknown name throws inside the Try and is
            ' reported in the same way as an open failure.
            Using wObjSW As StreamWriter = New StreamWriter(pFileName, pAppend, System.Text.Encoding.GetEncoding(pEncoding))
                wObjSW.Write(pMsg)
                wObjSW.Close()
            End Using
            ' 1 and -1 are the only results. WriteTextSjisWithRetry retries on anything that is
            ' not above zero.
            TryWriteText = 1
        Catch ex As Exception
            pErrMsg = "出力ファイルのオープンに失敗しました。 on atLogOutSjisSub" & vbCrLf _
                      & pFileName & vbCrLf _
                      & ex.Message
            TryWriteText = -1
        End Try

    End Function

    Public Sub WriteTextUtf8WithRetry(ByVal pFileName As String, ByVal pMsg As String,
            Optional ByVal pAppend As Boolean = True,
            Optional ByVal pBManLine As Boolean = False)
        Dim wRet As Int32
        Dim wErrMsg As String = ""
        Dim wCnt As Int32

        wRet = 0
        ' Uses the same 101-attempt loop as WriteTextSjisWithRetry, but returns nothing. After the
        ' last failure only a MsgBox reports it.
        For wCnt = 0 To 100
            wRet = TryWriteTextUtf8(pFileName, pMsg, pAppend, pBManLine, wErrMsg)
            If wRet > 0 Then
                Exit Sub
            Else
                AppUtilities.Sleep(100)
            End If
        Next

        MsgBox(wErrMsg)
    End Sub


    Public Function TryWriteTextUtf8(ByVal pFileName As String, ByVal pMsg As String,
                        Optional ByVal pAppend As Boolean = True _
                        , Optional ByVal pBManLine As Boolean = False _
                        , Optional ByRef pErrMsg As String = "") As Int32
        '----------------------------------------------------------------
        'パラメータ      pFileName : (I/ )
        '      出力ファイル名
        '                pMsg      : (I/ )
        '      出力データ
        '                pAppend   : (I/ )
        '      追記モードかどうか
        '                pBManLine : (I/ )
        '      BOMを付加するかどうか
        '                pErrMsg   : (I/ )
        '      エラーメッセージ格納先
        '----------------------------------------------------------------
        Dim wEncoding As System.Text.Encoding
        ' UTF8Encoding(True) carries a byte-order mark and False does not. StreamWriter writes the
        ' mark only when the stream starts at position zero, so appending to a non-empty file adds
        ' none.
        wEncoding = New UTF8Encoding(pBManLine)
        pErrMsg = ""
        ' Line endings are normalized to LF: CRLF pairs become LF, and a trailing LF is added if
        ' missing. Example: 'a' & vbCrLf & 'b' is written as 'a', LF, 'b', LF.
        pMsg = pMsg.Replace(vbCrLf, vbLf)

        If pMsg.EndsWith(vbLf) = False Then
            pMsg = pMsg & vbLf
        End If

        Try
            Using wObjSW As StreamWriter = New StreamWriter(pFileName, pAppend, wEncoding)
                wObjSW.Write(pMsg)
                wObjSW.Close()
                ' Returning inside Using still disposes the writer after the Close above.
                Return 1
            End Using
        Catch ex As Exception
            pErrMsg = "出力ファイルのオープンに失敗しました。 on atLogOutUTF" & vbCrLf _
                    & pFileName & vbCrLf _
                    & ex.Message
            Return -1
        End Try

    End Function

    ' テキストファイルリード（文字列をそのまま読込）
    Public Function ReadTextSjis(ByVal pFileName As String,
                Optional ByVal pEncoding As String = "shift_jis",
                Optional ByRef pErrMsg As Object = Nothing) As String
        '----------------------------------------------------------------
        'パラメータ      pFileName : (I/ ) 入力ファイル名
        '      読込みするファイル名（フルパス）
        '                pEncoding : (I/ ) 入力エンコーディング
        '      "shift_jis"（Windows 日本語)
        '                pErrMsg   : (I/ ) エラーメッセージ返し
        '          Nothing（省略）の場合、エラー表示してリターン（標準）
        '          Nothing以外の場合、格納して返す
        '----------------------------------------------------------------
        Dim wTempStr As String = ""
        Dim wResultText As String

        ' For a missing file the message goes to a box when pErrMsg is Nothing, otherwise into
        ' pErrMsg. Either way the result is an empty string, the same as an empty file. To receive
        ' the message instead of a box, pass a non-Nothing variable such as an empty String.
        If System.IO.File.Exists(pFileName) = False Then
            wTempStr = "ファイルが存在しません。" & vbCrLf _
                        & pFileName
            If IsNothing(pErrMsg) Then
                MsgBox(wTempStr)
            Else
                pErrMsg = wTempStr
            End If
            Return ""
        End If
        Try
            ' Reads the whole file at once with the named encoding, Shift_JIS by default.
            Using wSR As New System.IO.StreamReader(pFileName, System.Text.Encoding.GetEncoding(pEncoding))
                Dim wRet As String = wSR.ReadToEnd()
                wSR.Close()
                wResultText = wRet
            End Using

        Catch ex As Exception
            '      ファイルが開けなかった
            wTempStr = "ファイルの読み込みに失敗しました。 on  atTextFileReadAllSJis" & vbCrLf _
                       & pFileName & vbCrLf _
                       & ex.Message
            If IsNothing(pErrMsg) Then
                MsgBox(wTempStr)
            Else
                pErrMsg = wTempStr
            End If
            wResultText = ""
        End Try
        Return wResultText

    End Function


    ' ファイルの行数をカウントする
    Public Function CountFileLines(ByVal pFileName As String) As Int32

        Dim wResultCnt As Int32 = 0
        Dim wFi As Int32
        Dim wTempStr As String = ""

        ' -1 means the file is missing or unreadable; an empty file gives 0.
        If System.IO.File.Exists(pFileName) = False Then
            MsgBox("ファイルが存在しません。" & vbCrLf _
                  & pFileName)
            Return -1
        End If
        Try
            ' Uses the VB runtime file-number API: FreeFile picks an unused number, FileOpen binds
            ' the file to it and FileClose releases it.
            wFi = FreeFile()
            FileOpen(wFi, pFileName, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            wResultCnt = 0
            ' Counts LineInput calls, so a last line without a line break still counts. Example:
            ' 'a', CRLF, 'b' gives 2.
            While Not EOF(wFi)
                wResultCnt = wResultCnt + 1
                wTempStr = LineInput(wFi)
            End While
            FileClose(wFi)
            Return wResultCnt
        Catch ex As Exception
            '      ファイルが開けなかった
            MsgBox("ファイルの行数カウントに失敗しました。 on  atTextFileLineCnt" & vbCrLf _
                   & pFileName & vbCrLf _
                   & ex.Message)
            Return -1
        End Try
    End Function

    ' ファイル選択ダイアログ標準 Read
    Public Function ShowOpenFileDialog(ByVal pDefSearchFolder As String,
                 ByVal pFileKind As String,
                 Optional ByVal pTitle As String = "",
                 Optional ByVal pDispPrg As Boolean = True) As String

        'パラメータ      pDefSearchFolder: (I/ )
        ' デフォルト Search 先
        '  pFileKind       :(I/ ) " |*.txt|Sheet Files |*.xls|"
        '  pDispPrg        :(I/ ) True ;選択したファイルを開く

        Dim wCM As OpenFileDialog
        Dim wResult As String = ""
        '----------------------------------------------------------------

        wCM = New OpenFileDialog()
        wCM.Title = pTitle
        wCM.InitialDirectory = pDefSearchFolder
        wCM.FileName = ""
        ' pFileKind must use the dialog's 'description|pattern|description|pattern' form.
        ' FilterIndex is 1-based, so the first pair is preselected.
        wCM.Filter = pFileKind
        wCM.FilterIndex = 1
        wCM.RestoreDirectory = True
        '複数選択可
        wCM.Multiselect = True
        wCM.ShowHelp = True
        wCM.ShowReadOnly = True
        wCM.ReadOnlyChecked = True

        If wCM.ShowDialog() = DialogResult.OK Then
            wResult = wCM.FileName
            If pDispPrg Then
                ' With pDispPrg True the chosen file is also opened through Process.Start, that
                ' is, by the program the shell associates with it.
                System.Diagnostics.Process.Start(wCM.FileName)
            End If
            wCM.Dispose()
            Return wResult
        End If
        wCM.Dispose()
        ' Cancelling or closing the dialog returns an empty string.
        Return ""
    End Function


#End Region

#Region "ファイル操作"

    Public Function RenameFile(ByVal pSrcFile As String,
                ByVal pDstFile As String) As Int32
        Dim wSrc As String = pSrcFile
        Dim wDst As String = pDstFile
        Try
            ' File.Move fails when the destination already exists, among other causes.
            System.IO.File.Move(wSrc, wDst)
        Catch ex As Exception
            Try
                ' The second attempt wraps both paths in double quotes. If that also fails, the
                ' message shows the first exception and -1 is returned; otherwise the result is 1.
                wSrc = """" & pSrcFile & """"
                wDst = """" & pDstFile & """"
                System.IO.File.Move(wSrc, wDst)
            Catch ex1 As Exception
                MessageBox.Show("ファイル名の変更に失敗しました。" & vbCrLf _
                               & vbCrLf _
                               & "Src =" & pSrcFile & vbCrLf _
                               & "Dst =" & pDstFile & vbCrLf _
                               & ex.Message,
                               "DBEditor", MessageBoxButtons.OK, MessageBoxIcon.Error)
                RenameFile = -1
                Exit Function
            End Try
        End Try
        Return 1
    End Function

    'ファイルをコピーする
    Public Function CopyFile(ByVal pSrcFolder As String,
                ByVal pSrcFile As String,
                ByVal pDstFolder As String,
                ByVal pDstFile As String,
                Optional ByVal pOverWrite As Boolean = False) As Int32

        ' Builds each full path from folder and name, trimming a trailing '\' from the folder and
        ' a leading full-width yen sign from the name. Example: 'C:\in\' and 'a.txt' give
        ' 'C:\in\a.txt'.
        Dim wSrc As String = Helper.TrimSuffix(pSrcFolder, "\") & "\" & Helper.TrimPrefix(pSrcFile, "￥")
        Dim wDst As String = Helper.TrimSuffix(pDstFolder, "\") & "\" & Helper.TrimPrefix(pDstFile, "￥")

        ' Without pOverWrite an existing target returns 0 before any copy is tried. So 0 means
        ' skipped, 1 copied and -1 failed.
        If pOverWrite = False Then
            If System.IO.File.Exists(wDst) Then
                Return 0
            End If
        End If

        Try
            System.IO.File.Copy(wSrc, wDst, pOverWrite)
        Catch ex As Exception
            Try
                ' The retry quotes both built paths. Its failure message shows the first exception
                ' and the names as passed in.
                wSrc = """" & wSrc & """"
                wDst = """" & wDst & """"
                System.IO.File.Copy(wSrc, wDst, pOverWrite)
            Catch ex1 As Exception
                MessageBox.Show("ファイル名のコピーに失敗しました。" & vbCrLf _
                               & vbCrLf _
                               & "Src =" & pSrcFile & vbCrLf _
                               & "Dst =" & pDstFile & vbCrLf _
                               & ex.Message,
                               "DBEditor", MessageBoxButtons.OK, MessageBoxIcon.Error)
                CopyFile = -1
                Exit Function
            End Try
        End Try
        Return 1
    End Function


    ' ファイルを、指定されたサイズで分割する
    Public Function SplitFile(ByVal pSrcFile As String,
                        ByVal pSizeKB As Int32,
                        Optional ByRef pErrObj As Object = Nothing,
                        Optional ByVal pSuffix As String = "-") As Int32

        Dim wReadBuf() As Byte
        Dim wOutFileName As String = ""
        Dim wWriteSize As Int32
        Dim wReadSize As Int32
        Dim wOutFile As FileStream = Nothing
        Dim wWLen As Int32
        Dim wWLen2 As Int32
        Dim wErrMsg As String

        ' Reads in 16384-byte chunks; wWLen2 = 16 is that chunk size in KB. ReDim takes an upper
        ' bound, so the buffer has one spare byte.
        wWLen = 16384
        wWLen2 = wWLen \ 1024
        ReDim wReadBuf(wWLen)

        wReadSize = 0
        Dim wLoopCnt As Int32 = 0
        wWriteSize = 0

        If System.IO.File.Exists(pSrcFile) = False Then
            wErrMsg = "Error on Atファイル分割" _
                        & "   " & "指定されたファイルが、存在しません。" & vbCrLf _
                        & "ファイル名=" & pSrcFile
            If IsNothing(pErrObj) = False Then
                pErrObj = wErrMsg
            Else
                MessageBox.Show(wErrMsg, "",
                          MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' A missing source is reported through pErrObj when the caller passed a non-Nothing
            ' object, otherwise in a message box. The result is -1 and no pieces are written.
            Return -1
        End If
        Using wInFile As FileStream = New FileStream(pSrcFile, FileMode.Open, FileAccess.Read)
            Do
                Try
                    wReadSize = wInFile.Read(wReadBuf, 0, wWLen)
                Catch ex As Exception
                    wErrMsg = "Error on Atファイル分割" _
                                & "   " & "ファイルの読込に失敗しました。" & vbCrLf _
                                & "ファイル名=" & pSrcFile & vbCrLf _
                                & ex.Message
                    If IsNothing(pErrObj) = False Then
                        pErrObj = wErrMsg
                    Else
                        MessageBox.Show(wErrMsg, "",
                                  MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    wInFile.Close()
                    If wOutFile Is Nothing = False Then
                        wOutFile.Close()
                    End If
                    Return -1
                End Try

                ' A new piece is opened at the top of the loop and named source & pSuffix & a
                ' three-digit counter. Example: 'C:\d\a.bin' with '-' gives 'C:\d\a.bin-001', then
                ' '-002', and so on.
                If wOutFile Is Nothing Then
                    wLoopCnt = wLoopCnt + 1
                    wOutFileName = pSrcFile & pSuffix _
                            & Helper.RightChars("00000" & wLoopCnt.ToString, 3)
                    wOutFile = New FileStream(wOutFileName, FileMode.Create, FileAccess.Write)
                    wWriteSize = 0
                End If

                ' Zero bytes read means the input is finished, so the piece opened just above is
                ' closed and the loop ends. That piece is opened before this test, so an empty
                ' source, or one whose length ends exactly on a piece boundary, leaves an empty
                ' last piece that is included in the count.
                If wReadSize = 0 Then
                    ' 全てのファイル書込終了
                    wOutFile.Close()
                    wOutFile.Dispose()
                    Exit Do
                End If

                If wOutFile Is Nothing Then
                    wErrMsg = "Error on Atファイル分割" _
                                & "   " & "ファイルの書込みに失敗しました。(FileStrimがオープンされていない)" & vbCrLf _
                                & "ファイル名=" & wOutFileName
                    If IsNothing(pErrObj) = False Then
                        pErrObj = wErrMsg
                    Else
                        MessageBox.Show(wErrMsg, "",
                                  MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    wInFile.Close()
                    If wOutFile Is Nothing = False Then
                        wOutFile.Close()
                    End If
                    Return -1
                End If

                Try
                    wOutFile.Write(wReadBuf, 0, wReadSize)
                Catch ex As Exception
                    wErrMsg = "Error on Atファイル分割" _
                                & "   " & "ファイルの書込みに失敗しました。(書込み失敗)" & vbCrLf _
                                & "ファイル名=" & wOutFileName & vbCrLf _
                                & ex.Message
                    If IsNothing(pErrObj) = False Then
                        pErrObj = wErrMsg
                    Else
                        MessageBox.Show(wErrMsg, "",
                                  MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    wInFile.Close()
                    If wOutFile Is Nothing = False Then
                        wOutFile.Close()
                    End If
                    Return -1
                End Try
                ' wWriteSize counts chunks in the current piece. The piece closes once the count
                ' reaches pSizeKB / 16 (floating division), so pieces round up to whole chunks.
                ' Example: pSizeKB 100 gives 6.25, so each piece closes after 7 chunks (112 KB);
                ' pSizeKB 64 gives exactly 4 chunks (64 KB).
                wWriteSize = wWriteSize + 1
                If wWriteSize >= pSizeKB / wWLen2 Then
                    wOutFile.Close()
                    wOutFile.Dispose()
                    wOutFile = Nothing
                End If
            Loop
        End Using
        ' Returns the number of pieces, which is what MergeFileParts expects as pOversize.
        Return wLoopCnt
    End Function

    '指定された数だけ、ファイルを結合する
    Public Function MergeFileParts(ByVal pToFile As String, ByVal pOversize As Int32,
                        Optional ByRef pErrObj As Object = Nothing,
                        Optional ByVal pSuffix As String = "-") As Int32

        Dim wReadBuf() As Byte
        Dim wReadSize As Int32
        Dim wFromFile As String = ""
        Dim wWLen As Int32
        Dim wErrMsg As String

        ' Copies in 1024-byte reads; the buffer again has one spare slot because of ReDim's
        ' upper-bound rule.
        wWLen = 1024
        ReDim wReadBuf(wWLen)
        wReadSize = 0
        wErrMsg = ""
        ' FileMode.Create creates pToFile or truncates it. pToFile is the same base name the
        ' pieces were split from, so the merge rewrites that path.
        Using wOutFile As FileStream = New FileStream(pToFile, FileMode.Create, FileAccess.Write)
            For wLoopCnt As Int32 = 1 To pOversize
                ' Piece names must follow SplitFile's scheme: pToFile & pSuffix & three digits,
                ' for numbers 1 to pOversize. Example: 'a.bin' with 3 reads a.bin-001, a.bin-002
                ' and a.bin-003 in that order.
                wFromFile = pToFile & pSuffix _
                    & Helper.RightChars("00000" & wLoopCnt.ToString, 3)

                ' A missing piece stops the merge with -1, and pToFile keeps only the pieces
                ' appended so far.
                If System.IO.File.Exists(wFromFile) = False Then
                    wErrMsg = "Error on Atファイル分割" _
                                & "   " & "指定されたファイルが、存在しません。" & vbCrLf _
                                & "ファイル名=" & wFromFile
                    If IsNothing(pErrObj) = False Then
                        pErrObj = wErrMsg
                    Else
                        MessageBox.Show(wErrMsg, "",
                                  MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    wOutFile.Close()
                    Return -1
                End If
                Using wInFile As FileStream = New FileStream(wFromFile, FileMode.Open, FileAccess.Read)
                    Do
                        Try
                            wReadSize = wInFile.Read(wReadBuf, 0, wWLen)
                        Catch ex As Exception
                            wErrMsg = "Error on Atファイル分割" _
                                        & "   " & "ファイルの読込に失敗しました。" & vbCrLf _
                                        & "ファイル名=" & wFromFile & vbCrLf _
                                        & ex.Message
                            If IsNothing(pErrObj) = False Then
                                pErrObj = wErrMsg
                            Else
                                MessageBox.Show(wErrMsg, "",
                                          MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                            wInFile.Close()
                            wOutFile.Close()
                            Return -1
                        End Try

                        If wReadSize = 0 Then
                            Exit Do
                        End If

                        Try
                            wOutFile.Write(wReadBuf, 0, wReadSize)
                        Catch ex As Exception
                            wErrMsg = "Error on Atファイル分割" _
                                        & "   " & "ファイルの書込みに失敗しました。" & vbCrLf _
                                        & "ファイル名=" & pToFile & vbCrLf _
                                        & ex.Message
                            If IsNothing(pErrObj) = False Then
                                pErrObj = wErrMsg
                            Else
                                MessageBox.Show(wErrMsg, "",
                                          MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                            wInFile.Close()
                            wOutFile.Close()
                            Return -1
                        End Try
                    Loop
                End Using
            Next
        End Using
        ' On success the result is pOversize, not a byte count.
        Return pOversize
    End Function


    ' ショートカットを作成する
    Public Function CreateShortcut(ByVal pTargetPath As String, ByVal pLinkName As String,
                        Optional ByVal pLocation As Int32 = 1,
                        Optional ByVal pFolder As String = "",
                        Optional ByVal pDescription As String = "",
                        Optional ByVal pArguments As String = "") As Int32
        '----------------------------------------------------------------
        'パラメータ      pTargetPath : (I/ ) リンク先
        '                pLinkName   : (I/ ) ショートカットファイル名
        '                pLocation   : (I/ ) 作成先 (LocationDesktop 等)
        '                pFolder     : (I/ ) サブフォルダ (LocationCustom の場合は作成先)
        ' リターン値      1(作成)  0（既存）  -1（失敗）
        '----------------------------------------------------------------
        Dim wLinkFolder As String = ""

        ' Chooses the base folder. Any pLocation other than Desktop and StartMenu, LocationCustom
        ' included, starts from the desktop directory.
        Select Case pLocation
            Case LocationDesktop
                wLinkFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            Case LocationStartMenu
                wLinkFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.StartMenu)
            Case Else
                wLinkFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        End Select

        ' For LocationCustom a non-blank pFolder replaces the base folder; for any other location
        ' it is added as a subfolder. Example: LocationStartMenu with 'Tools' gives '<Start
        ' Menu>\Tools'.
        If pFolder.Trim <> "" Then
            If pLocation = LocationCustom Then
                wLinkFolder = pFolder.Trim
            Else
                wLinkFolder = wLinkFolder & "\" & pFolder.Trim
            End If
        End If

        ' The existence check and the shortcut use the same path, so pLinkName must include its
        ' extension for an existing shortcut to be found. A match returns 0 and leaves the
        ' existing shortcut as it is.
        If System.IO.File.Exists(wLinkFolder & "\" & pLinkName) Then
            Return 0
        End If

        Dim wShortcut As Object
        Dim wShell As Object
        Try
            ' WScript.Shell is created late-bound through COM, so its members below are resolved
            ' only at run time.
            wShell = CreateObject("WScript.Shell")
            wShortcut = wShell.CreateShortcut(wLinkFolder & "\" & pLinkName)
            If pFolder.Trim <> "" Then
                ' The folder is created only when pFolder was given. Otherwise the special folder
                ' path is used as the environment returns it.
                System.IO.Directory.CreateDirectory(wLinkFolder)
            End If
            If pDescription.Trim = "" Then
                pDescription = pLinkName
            End If
            With wShortcut
                .targetpath = pTargetPath
                .description = pDescription
                ' The icon comes from the target itself, and the working directory is this
                ' application's startup folder, not the target's folder.
                .iconlocation = pTargetPath
                .workingdirectory = Application.StartupPath
                .WindowStyle = 1
                If pArguments.Trim <> "" Then
                    .Arguments = pArguments
                End If
                .save()
            End With
            wShell = Nothing
            Return 1
        Catch ex As Exception
            MessageBox.Show("ショートカット作成 失敗 on MakeShortcut" & vbCrLf _
                            & vbCrLf & vbCrLf _
                            & ex.Message & vbCrLf & vbCrLf,
                            "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Any COM or file failure is shown and returns -1. 1 means the shortcut was saved.
            Return -1
        End Try
    End Function

    ' パス中の各ファイル・フォルダ名を、使用可能な文字に変換する
    Public Function SanitizePath(ByVal pPath As String,
                                 Optional ByVal pSeparator As String = "\",
                                 Optional ByVal pMode As Int32 = 1) As String
        Dim wDriveMark As String
        Dim wResult As String = ""
        Dim wParts() As String
        Dim wBody As String = ""

        pPath = pPath.Trim
        ' Recognizes a drive prefix such as 'C:\' by the ':' and separator that follow the first
        ' character, and keeps it unchanged. Without this step SanitizeFileName would turn the
        ' drive colon into '_'.
        wDriveMark = Helper.SafeMidRange(pPath, 1, 2)
        If wDriveMark = ":" & pSeparator Then
            wResult = Helper.SafeMidLength(pPath, 0, 1) & ":" & pSeparator
            wBody = Helper.DropLeftChars(pPath, 3)
        Else
            wResult = ""
            wBody = pPath
        End If

        ' Each segment between separators is cleaned on its own and the separators are put back.
        ' Empty segments stay empty, so doubled or trailing separators survive. Example:
        ' 'C:\a*b\c?.txt' becomes 'C:\a_b\c_.txt'.
        wParts = Split(wBody, pSeparator)
        For wCnt As Int32 = 0 To wParts.Length - 1
            If wCnt > 0 Then
                wResult = wResult & pSeparator
            End If
            wResult = wResult & SanitizeFileName(wParts(wCnt), pMode)
        Next
        Return wResult
    End Function

    ' ファイル名に使用できない文字を "_" に変換し、長さの上限で切り詰める
    Public Function SanitizeFileName(ByVal pFileName As String,
                                     Optional ByVal pMode As Int32 = 1) As String
        ' Trim and the empty check come first, so a blank name returns '' without calling into
        ' Path.
        pFileName = pFileName.Trim
        If pFileName = "" Then
            Return ""
        End If

        Dim wChar As String
        Dim wInvalidChars() As Char = Path.GetInvalidFileNameChars()
        Dim wMaxWide As Int32
        Dim wMaxWeight As Int32
        Dim wResult As String = ""
        wChar = ""
        Dim wExt As String
        Dim wName As String
        Dim wWideLen As Int32
        Dim wWeightLen As Int32 = 0
        wWideLen = 0
        wMaxWeight = 0
        wMaxWide = 0

        ' Only the part before the extension is cleaned and scored. The extension is appended
        ' unchanged at the end.
        wName = Path.GetFileNameWithoutExtension(pFileName)
        wExt = Path.GetExtension(pFileName)
        ' The limits leave room for the extension: 245 for weight and 250 for wide, each minus the
        ' extension's length including the dot. Example: '.txt' gives 241 and 246.
        wMaxWeight = 245 - wExt.Length
        wMaxWide = 250 - wExt.Length

        For wCnt As Int32 = 0 To wName.Length - 1
            wChar = wName.Substring(wCnt, 1)
            ' Valid characters are kept and scored by their Shift_JIS size. A one-byte character
            ' adds 2 to weight if it is a letter, digit, '-', '_' or '.', and 4 otherwise; a
            ' multibyte character adds 9. The wide score adds 2 per one-byte character and 4 per
            ' multibyte one.
            If wChar.IndexOfAny(wInvalidChars) < 0 Then
                wResult = wResult & wChar
                If System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(wChar) = 1 Then
                    wWeightLen = wWeightLen + 1
                    Select Case wChar
                        Case "0" To "9", "A" To "Z", "a" To "z", "-", "_", "."
                            wWeightLen = wWeightLen + 1
                            wWideLen = wWideLen + 2
                        Case Else
                            wWeightLen = wWeightLen + 3
                            wWideLen = wWideLen + 2
                    End Select
                Else
                    wWeightLen = wWeightLen + 9
                    wWideLen = wWideLen + 4
                End If
            Else
                ' A character listed by Path.GetInvalidFileNameChars becomes '_' and scores 1
                ' weight and 2 wide.
                wResult = wResult & "_"
                wWeightLen = wWeightLen + 1
                wWideLen = wWideLen + 2
            End If

            ' pMode 1 stops at the weight limit and pMode 3 at the wide limit; the character that
            ' reaches the limit has already been appended. Other modes never truncate. Example:
            ' pMode 1 with '.txt' keeps 121 plain letters, because the 121st brings the weight to
            ' 242, which is at least 241.
            Select Case pMode
                Case 1
                    If wMaxWeight <= wWeightLen Then
                        Exit For
                    End If
                Case 3
                    If wMaxWide <= wWideLen Then
                        Exit For
                    End If
            End Select
        Next

        Return wResult & wExt
    End Function

    ' ファイル名の変換後の長さを返す
    Public Function MeasureFileNameLength(ByVal pFileName As String,
                                          Optional ByVal pMode As Int32 = 1) As Int32
        pFileName = pFileName.Trim
        If pFileName = "" Then
            Return 0
        End If

        Dim wChar As String
        Dim wInvalidChars() As Char
        Dim wMaxWide As Int32
        Dim wMaxWeight As Int32
        Dim wFile As String
        Dim wResult As String
        Dim wExt As String
        Dim wName As String
        Dim wWideLen As Int32
        Dim wWeightLen As Int32
        Dim wFolder As String = Path.GetDirectoryName(pFileName)
        ' The folder part is dropped. Scoring runs over name plus extension with the same
        ' per-character rules and limits as SanitizeFileName.
        wName = Path.GetFileNameWithoutExtension(pFileName)
        wExt = Path.GetExtension(pFileName)
        wFile = wName & wExt
        wInvalidChars = Path.GetInvalidFileNameChars()
        wResult = ""
        wChar = ""
        wWeightLen = 0
        wWideLen = 0
        wMaxWeight = 0
        wMaxWide = 0
        wMaxWeight = 245 - wExt.Length
        wMaxWide = 250 - wExt.Length

        For wCnt As Int32 = 0 To wFile.Length - 1
            wChar = wFile.Substring(wCnt, 1)
            If wChar.IndexOfAny(wInvalidChars) < 0 Then
                wResult = wResult & wChar
                If System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(wChar) = 1 Then
                    wWeightLen = wWeightLen + 1
                    Select Case wChar
                        Case "0" To "9", "A" To "Z", "a" To "z", "-", "_", "."
                            wWeightLen = wWeightLen + 1
                            wWideLen = wWideLen + 2
                        Case Else
                            wWeightLen = wWeightLen + 3
                            wWideLen = wWideLen + 2
                    End Select
                Else
                    wWeightLen = wWeightLen + 9
                    wWideLen = wWideLen + 4
                End If
            ElseIf wChar = ":" Then
                wResult = wResult & "_"
                wWeightLen = wWeightLen + 1
                wWideLen = wWideLen + 2
            Else
                wResult = wResult & "_"
                wWeightLen = wWeightLen + 1
                wWideLen = wWideLen + 2
            End If

            ' Reaching the limit here only ends the counting early; nothing is cut.
            Select Case pMode
                Case 1
                    If wMaxWeight <= wWeightLen Then
                        Exit For
                    End If
                Case 3
                    If wMaxWide <= wWideLen Then
                        Exit For
                    End If
            End Select
        Next

        ' The extension is scored inside the loop and its length is added again here. Example:
        ' 'ab.txt' scores 2 per character, 12 in all, plus 4, returning 16 in both mode 1 and mode
        ' 3. Other modes return Helper.GetByteCount of name plus extension.
        Select Case pMode
            Case 1
                Return wWeightLen + wExt.Length
            Case 3
                Return wWideLen + wExt.Length
            Case Else
                Return Helper.GetByteCount(wFile)
        End Select
    End Function

    ' ファイル名（，区切り複数）の長さチェック
    Public Function ValidateFileNames(ByVal pFileNames As String,
                                      Optional ByVal pMode As Int32 = 1,
                                      Optional ByVal pMaxLen As Int32 = 240) As Int32
        pFileNames = pFileNames.Trim
        If pFileNames = "" Then
            ' Blank input counts as valid and returns 1.
            Return 1
        End If

        ' Names are checked in order, and the first negative result is returned at once, after
        ' that check has shown its own message box. No trimming is needed here because
        ' CheckFileNameLength trims.
        Dim wNames() As String = Split(pFileNames, ",")
        Dim wRet As Int32 = 0
        For wCnt As Int32 = 0 To wNames.Length - 1
            wRet = CheckFileNameLength(wNames(wCnt), pMode, pMaxLen)
            If wRet < 0 Then
                Return wRet
            End If
        Next
        Return 1
    End Function

    ' ファイル名の使用文字と長さのチェック
    Public Function CheckFileNameLength(ByVal pFileName As String,
                                        Optional ByVal pMode As Int32 = 1,
                                        Optional ByVal pMaxLen As Int32 = 240) As Int32
        pFileName = pFileName.Trim
        If pFileName = "" Then
            Return 1
        End If

        Dim wLen As Int32
        Dim wValid As Boolean
        Dim wFile As String
        Dim wExt As String
        Dim wName As String
        Dim wFolder As String = Path.GetDirectoryName(pFileName)
        ' Only name and extension are checked; any folder part is ignored.
        wName = Path.GetFileNameWithoutExtension(pFileName)
        wExt = Path.GetExtension(pFileName)
        wFile = wName & wExt
        wValid = False
        wLen = 0

        ' Invalid characters return -1 after ValidateFileNameChars has shown its message.
        wValid = ValidateFileNameChars(wFile)
        If Not wValid Then
            Return -1
        End If

        wLen = MeasureFileNameLength(wFile, pMode)
        ' Compares the scored length from MeasureFileNameLength, not a character count, with
        ' pMaxLen (240 by default). A longer name is reported and returns -1. Example: 'ab.txt' in
        ' mode 1 scores 16 and passes.
        If wLen > pMaxLen Then
            MessageBox.Show("ファイル名が、長過ぎます。" & vbCrLf _
                            & vbCrLf _
                            & "File= " & wFile & vbCrLf _
                            & "変換後のサイズ= " & wLen,
                            "エラーメッセージ",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If
        Return 1
    End Function

    ' ファイル名に使用できない文字が含まれていないかチェック
    Public Function ValidateFileNameChars(ByVal pFileName As String,
                                          Optional ByRef pErrMsg As String = Nothing) As Boolean
        pFileName = pFileName.Trim
        If pFileName = "" Then
            Return True
        End If

        Dim wChar As String
        Dim wInvalidChars() As Char
        Dim wFile As String
        Dim wExt As String
        Dim wName As String
        Dim wFolder As String = Path.GetDirectoryName(pFileName)
        ' Only the last name component is checked, so separators in a folder part never count as
        ' invalid.
        wName = Path.GetFileNameWithoutExtension(pFileName)
        wExt = Path.GetExtension(pFileName)
        wFile = wName & wExt
        wInvalidChars = Path.GetInvalidFileNameChars()

        For wCnt As Int32 = 0 To wFile.Length - 1
            wChar = wFile.Substring(wCnt, 1)
            ' The first invalid character stops the scan with a message naming it and its
            ' zero-based position. ':' has its own branch but gets the same message and result.
            If wChar.IndexOfAny(wInvalidChars) >= 0 Then
                If wChar = ":" Then
                    MsgBox("ファイル名に使用できない文字が使われています。[" & wChar _
                           & "]  pt= " & wCnt & "         " & wFile)
                    Return False
                End If
                MsgBox("ファイル名に使用できない文字が使われています。[" & wChar _
                       & "]  pt= " & wCnt & "         " & wFile)
                Return False
            End If
        Next
        Return True
    End Function

    ' 連続した "\\" を "\" にする（先頭のUNCは除く）
    Public Function NormalizeBackslashes(ByVal pPath As String) As String
        ' The search starts at position 2 (InStr is 1-based), which skips a leading '\\', so a UNC
        ' prefix survives. Each pass deletes the first backslash of the pair it finds and searches
        ' again, so a run of any length shrinks to one. Example: '\\srv\a\\\b' becomes
        ' '\\srv\a\b'.
        Dim wPos As Int32 = InStr(2, pPath, "\\")
        Do While wPos > 0
            pPath = Left(pPath, wPos - 1) & Right(pPath, Len(pPath) - wPos)
            wPos = InStr(2, pPath, "\\")
        Loop
        Return pPath
    End Function

    ''' <summary>
    ''' Delegates to NormalizeBackslashes; the path-building methods in this class call this name.
    ''' </summary>
    Public Function NormalizePath(ByVal pPath As String) As String
        Return NormalizeBackslashes(pPath)
    End Function

    ' フルパスから基点フォルダを取り除く
    Public Function CombinePath(ByVal pFullPath As String, ByVal pBaseFolder As String) As String
        Dim wResult As String = ""
        ' Removes pBaseFolder from the front of pFullPath. A trailing '\' on the base is dropped
        ' first, so the result keeps its leading '\'. Example: 'C:\a\b\c.txt' with 'C:\a\' gives
        ' '\b\c.txt'.
        pBaseFolder = Helper.TrimSuffix(pBaseFolder, "\")
        wResult = Helper.TrimPrefix(pFullPath, pBaseFolder)
        Return wResult
    End Function

    ' フルフォルダ名の分割
    ' "\"をセパレータにフルフォルダ名を配列に変換する。
    Public Function SplitPath(ByVal pFullFolder As String) As String()
        pFullFolder = pFullFolder.Trim
        ' A leading '\\' is dropped so a UNC path does not start with empty elements, and a
        ' trailing '\' is dropped so there is no empty last element. Example: '\\srv\share\dir\'
        ' gives {'srv','share','dir'}, and 'C:\a\b' gives {'C:','a','b'}.
        If Helper.LeftChars(pFullFolder, 2) = "\\" Then
            pFullFolder = Helper.DropLeftChars(pFullFolder, 2)
        End If
        pFullFolder = Helper.TrimSuffix(pFullFolder, "\")

        Dim wResult() As String = Nothing
        wResult = Split(pFullFolder, "\")
        Return wResult
    End Function

    ' 親フォルダを返す
    Public Function GetParentFolder(ByVal pFullFolder As String) As String

        Dim wResult As String = ""

        Try
            pFullFolder = Helper.TrimSuffix(pFullFolder, "\")
            ' The trailing '\' is removed first, so 'C:\a\b\' and 'C:\a\b' both give 'C:\a'.
            ' 'C:\a' gives 'C:', without a backslash.
            Dim wPos As Int32 = pFullFolder.LastIndexOf("\")
            If wPos < 0 Then
                ' ドライブ名のみの場合
                wPos = pFullFolder.LastIndexOf(":")
                If wPos < 0 Then
                    Return ""
                End If
                wResult = pFullFolder.Substring(0, wPos + 1)
                Return wResult
            End If
            wResult = pFullFolder.Substring(0, wPos)
            Return wResult
        Catch ex As Exception
            ' On any exception the value is shown and '' is returned, the same as for a name
            ' without a parent.
            MessageBox.Show("Error on GetParentFolder" & vbCrLf & vbCrLf _
                            & "pFullFolder=" & pFullFolder _
                            & ex.Message,
                            "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        End Try

    End Function

    ' 末尾のフォルダ名を "\" 付きで返す
    Public Function GetLeafName(ByVal pFullFolder As String) As String

        Dim wWkFullFolderSize As Int32
        Dim wResult As String = ""

        pFullFolder = Helper.TrimSuffix(pFullFolder, "\")
        wWkFullFolderSize = pFullFolder.LastIndexOf("\")
        ' With no '\' at all, a drive such as 'C:' is returned unchanged as a root, and any other
        ' single name gets a leading '\'. Example: 'data' gives '\data'.
        If wWkFullFolderSize < 0 Then
            wResult = Helper.TrimSuffix(pFullFolder, "\")
            If wResult.IndexOf(":") > 0 _
            Or Helper.LeftChars(wResult, 2) = "\\" Then
                'ルートフォルダ
            Else
                wResult = Helper.EnsurePrefix(wResult, "\")
            End If
            Return wResult
        End If

        ' Otherwise takes the text from the last '\' onward, so the result keeps that backslash.
        ' Example: 'C:\a\b\' gives '\b'.
        wResult = pFullFolder.Substring(wWkFullFolderSize,
                     pFullFolder.Length - wWkFullFolderSize)
        wResult = Helper.TrimSuffix(wResult, "\")
        wResult = Helper.EnsurePrefix(wResult, "\")
        Return wResult
    End Function

    ' 絶対パスを、カレントパスからの相対パスに変換する
    Public Function GetRelativePath(ByVal pWkPath As String,
                                Optional ByVal pWkCurrentPath As String = "") As String

        Dim wAbsolutePart() As String
        Dim wWkCount As Int32 = 0
        Dim wPathPart() As String
        Dim wAbsLen As Int32
        Dim wLen As Int32
        Dim wTopDir As Int32 = -1
        Dim wConvertPath As String = ""

        pWkPath = pWkPath.Trim
        pWkCurrentPath = pWkCurrentPath.Trim

        If pWkCurrentPath.Trim = "" Then
            ' Without a current path the executable's full path is used, so its last element is a
            ' file name. That is why the '..' loop below stops one element before the end.
            pWkCurrentPath = Application.ExecutablePath
        End If

        '　"\"でスプリットして配列に格納
        wPathPart = Split(pWkPath, "\")
        wAbsolutePart = Split(pWkCurrentPath, "\")
        wLen = wPathPart.Length
        wAbsLen = wAbsolutePart.Length

        wWkCount = 0
        wTopDir = -1

        '一致する階層を調べる
        Do While wWkCount < wLen And wWkCount < wAbsLen
            If wPathPart(wWkCount).ToUpper <> wAbsolutePart(wWkCount).ToUpper Then
                wTopDir = wWkCount - 1
                Exit Do
            End If
            wTopDir = wWkCount - 1
            wWkCount = wWkCount + 1
        Loop

        ' 最上位のディレクトリから一致しない
        If wTopDir < 0 Then
            ' A mismatch in the first element, for example another drive, leaves wTopDir at -1 and
            ' returns pWkPath unchanged.
            Return pWkPath
        End If

        '　不一致のディレクトリの分だけ "..\" を付加
        For wWki1 As Int32 = wTopDir + 1 To wAbsLen - 2
            wConvertPath = wConvertPath & "..\"
        Next
        For wWki2 As Int32 = wTopDir + 1 To wLen - 1
            If wWki2 <> wTopDir + 1 Then
                wConvertPath = wConvertPath & "\"
            End If
            wConvertPath = wConvertPath & wPathPart(wWki2)
        Next
        Return wConvertPath

    End Function

    ' ファイル名の先頭または末尾（"後"）から指定文字数を取り除く
    Public Function TrimFileName(ByVal pFile As String, ByVal pSide As String,
                                 ByVal pCount As Int32) As String
        Dim wExt As String
        Dim wName As String
        Dim wFolder As String = Path.GetDirectoryName(pFile)
        wName = Path.GetFileNameWithoutExtension(pFile)
        wExt = Path.GetExtension(pFile)

        Dim wNewName As String
        ' A name no longer than pCount is kept whole instead of being emptied.
        If wName.Length <= pCount Then
            wNewName = wName
        ElseIf pSide.Trim = "後" Then
            wNewName = wName.Substring(0, wName.Length - pCount)
        Else
            wNewName = wName.Substring(pCount, wName.Length - pCount)
        End If
        ' A path without a folder gives a result that starts with '\', because GetDirectoryName
        ' returns an empty string.
        Return wFolder & "\" & wNewName & wExt
    End Function

    ' フォルダ区切りを区切り文字に置き換えて、1つのファイル名にする
    Public Function EncodeFileName(ByVal pFolderName As String, ByVal pWork As String) As String

        Dim wWkCnt As Int32
        Dim wResult As String = ""

        ' pFolderName must start with pWork, compared case-insensitively, or the result is ''. An
        ' empty pWork always passes, because InStr with an empty search string returns 1.
        wWkCnt = InStr(UCase(pFolderName), UCase(pWork))
        If wWkCnt <> 1 Then
            Return ""
        End If

        ' A path that already contains the '~!' sequence cannot be encoded reversibly, so it is
        ' reported and skipped with ''.
        wWkCnt = InStr(UCase(pFolderName), UCase(PathSeparatorEscape))
        If wWkCnt > 0 Then
            MsgBox("【エラー】" & vbCrLf & vbCrLf _
                        & "ファイル名に区切り文字と同じ文字が使われているので、変換できません。" & vbCrLf _
                        & vbCrLf _
                        & "ファイル名＝" & pFolderName & vbCrLf _
                        & "区切り文字=~!",
                        MsgBoxStyle.Critical)
            Return ""
        End If

        If pWork <> "" Then
            ' Removes pWork but keeps the '\' after it, so the encoded name begins with '~!'.
            wResult = Mid(pFolderName, Len(pWork) + 1,
                          Len(pFolderName) - Len(pWork) + 1)
        Else
            wResult = pFolderName
        End If

        wResult = wResult.Replace(":", ColonEscape)
        ' ':' is replaced before '\'. Example: 'C:\src\a\b.txt' with pWork 'C:\src' gives
        ' '~!a~!b.txt'; with an empty pWork it gives 'C^~!src~!a~!b.txt'.
        wResult = wResult.Replace("\", PathSeparatorEscape)

        Return wResult

    End Function


    ' 区切り文字で再生
    Public Function DecodeFileName(ByVal pWkFolder As String, ByVal pWork As String) As String
        Dim wResult As String = ""

        ' Only the '~!' sequence is turned back into '\'; a '^' written for ':' stays. The result
        ' is pWork & '\' & the decoded text. Example: 'a~!b.txt' with 'D:\dst' gives
        ' 'D:\dst\a\b.txt'.
        pWkFolder = pWkFolder.Replace(PathSeparatorEscape, "\")
        wResult = pWork & "\" & pWkFolder
        Return wResult
    End Function

    ' 先頭のルートフォルダを取り除く
    Public Function StripPrefix(ByVal pWkFileName As String,
                 ByVal pRoot As String) As String

        Dim wWkCnt As Int32
        Dim wResult As String = ""

        ' Tests the prefix case-insensitively. On a match the root and the one character after it
        ' (the separator) are removed. Example: 'C:\root\x\y.txt' with 'C:\root' gives 'x\y.txt'.
        ' No match returns ''.
        wWkCnt = InStr(UCase(pWkFileName), UCase(pRoot))
        If wWkCnt = 1 Then
            wResult = Mid(pWkFileName, Len(pRoot) + 2,
                          Len(pWkFileName) - Len(pRoot) + 1)
            Return wResult
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Inserts '_' and a three-digit index before the extension. Example: 'C:\a\log.txt' with 7
    ''' gives 'C:\a\log_007.txt', the name RotateBackupFiles uses for slot 7.
    ''' </summary>
    Public Function AppendIndexSuffix(ByVal pWkFile As String, ByVal pFileCnt As Int32) As String
        Dim wWkFileName As String
        Dim wWkFileNameExt As String
        Dim wWkKeta As String
        Dim wWkPath As String

        wWkPath = System.IO.Path.GetDirectoryName(pWkFile)
        wWkFileName = System.IO.Path.GetFileNameWithoutExtension(pWkFile)
        wWkFileNameExt = System.IO.Path.GetExtension(pWkFile)
        wWkKeta = FormatIndex(pFileCnt)
        Return wWkPath & "\" & wWkFileName _
                & "_" & wWkKeta _
                    & wWkFileNameExt
    End Function
#End Region

#Region "Write Test DataFolder"
    ' 1=ファイル  2=フォルダ  -1=存在しない  -2=エラー
    Public Function GetPathKind(ByVal pFileName As String) As Int32
        ' Tests for a file before a folder. -2 comes only from an exception during either check.
        Try
            If File.Exists(pFileName) Then
                Return 1
            End If
            If Directory.Exists(pFileName) Then
                Return 2
            End If
            Return -1
        Catch ex As Exception
            Return -2
        End Try
    End Function


    Public Function IsFileLocked(ByVal pFileName As String) As Boolean

        ' A missing file counts as not locked.
        If System.IO.File.Exists(pFileName) Then
        Else
            Return False
        End If

        Try
            Dim wFi As Integer
            wFi = FreeFile()
            ' OpenShare.LockReadWrite asks for exclusive access, which fails while any other
            ' handle has the file open. Any failure, including lack of permission, is reported as
            ' locked.
            FileOpen(wFi, pFileName, OpenMode.Input, OpenAccess.Default, OpenShare.LockReadWrite, -1)
            FileClose(wFi)
            Return False
        Catch ex As Exception
            Return True
        End Try

    End Function

#End Region

#Region "Log.Archive_Print"


    Public Sub RotateLargeLog(ByVal pFileName As String,
                    Optional ByVal pSizeMax As Int32 = 100,
                    Optional ByVal pRenameMax As Int32 = 3)
        '----------------------------------------------------------------
        '   処理概要    単一ファイルのサイズ管理
        '   パラメータ    pFileName       : ファイル名
        '                 pSizeMax        : 最大ファイルサイズ(KB)
        '                 pRenameMax      : 最大BackUP数
        '----------------------------------------------------------------

        Dim wSize As Int32

        wSize = 0
        If System.IO.File.Exists(pFileName) Then
            Try
                Dim CFI As System.IO.FileInfo =
                    New System.IO.FileInfo(pFileName)
                ' Size in whole KB by integer division, compared with pSizeMax using '>'. Example
                ' with the default 100: 102400 bytes is 100 KB and is kept; 103424 bytes is 101 KB
                ' and is rotated.
                wSize = CInt(CFI.Length \ 1024)
                CFI = Nothing
            Catch ex As Exception
                ' If the size cannot be read, nothing happens.
                Exit Sub
            End Try

            '最大ファイルサイズを超えていた場合にシフトする
            If wSize > pSizeMax Then
                ' Rotates without the lock prompt and discards the result, so a failed rotation
                ' goes unreported.
                RotateBackupsUnchecked(pFileName, pRenameMax)
            End If
        End If

    End Sub

    Public Sub RotateBackups(ByVal pFile As String, ByVal pOverCount As Int32)
        ' Makes the same call as RotateBackupsUnchecked: rotation without the lock prompt, with
        ' the result discarded.
        Dim wRet As Boolean = RotateBackupFiles(pFile, pOverCount, False)
    End Sub

#End Region


    Public Sub RotateBackupsUnchecked(ByVal pFile As String, ByVal pOverCount As Int32)
        ' Passes pChk False, so no lock probe or dialog happens before the rotation.
        Dim wRet As Boolean = RotateBackupFiles(pFile, pOverCount, False)
    End Sub

    ' name_001.ext 形式でバックアップをシフトする
    Public Function RotateBackupFiles(ByVal pFile As String, ByVal pOverCount As Int32,
                        Optional ByVal pChk As Boolean = True) As Boolean

        Dim wCnt As Int32
        Dim wPath As String
        Dim wPathNext As String = ""
        wPath = ""
        wCnt = 0

        ' Valid pOverCount is 0 to 999. 0 keeps no backups: the file is deleted instead of
        ' rotated.
        If pOverCount > 999 Or pOverCount < 0 Then
            Return False
        End If

        Dim wFolder As String = Path.GetDirectoryName(pFile)
        Dim wFileNameExt As String
        Dim wFileName As String = Path.GetFileNameWithoutExtension(pFile)
        wFileNameExt = Path.GetExtension(pFile)

        ' The folder is created first. A missing file then counts as success, since there is
        ' nothing to rotate.
        System.IO.Directory.CreateDirectory(wFolder)
        ' ファイルが存在しない場合終了 true 戻り値
        If IO.File.Exists(pFile) = False Then
            Return True
        End If

        'lock_check
        Dim wLocked As Boolean
        ' Lock check with up to three probes. Each time the file is locked the user is asked; any
        ' answer but Yes returns False, and Yes probes again. Three locked probes in a row also
        ' return False.
        If pChk Then
            wLocked = True
            For wCnt = 0 To 2
                If IsFileLocked(pFile) Then
                    Dim wRet As Int32
                    wRet = MessageBox.Show("出力先ファイルが" + vbCrLf _
                                + "開かれたままに、なっている可能性があります。" + vbCrLf _
                                + vbCrLf + "終了、又は、閉じて下さい。" + vbCrLf _
                                + vbCrLf _
                                + "File= " & wFileName & wFileNameExt,
                                "エラーメッセージ",
                                MessageBoxButtons.YesNo, MessageBoxIcon.Error)
                    If wRet <> DialogResult.Yes Then
                        Return False
                    End If
                Else
                    wLocked = False
                    Exit For
                End If
            Next wCnt

            If wLocked Then
                Return False
            End If
        End If

        Try
            ' Clears slots pOverCount through pOverCount + 20, top down. The slot that will
            ' receive the oldest kept backup is then empty, and leftovers from a larger earlier
            ' setting are removed.
            For wLoop As Int32 = pOverCount + 20 To pOverCount Step -1
                wPathNext = wFolder & "\" _
                 & wFileName & "_" _
                & FormatIndex(wLoop) _
                & wFileNameExt

                If System.IO.File.Exists(wPathNext) Then
                    System.IO.File.Delete(wPathNext)
                End If
            Next

            ' Shifts from the highest slot down: _N-1 to _N first, then _N-2 to _N-1, and so on,
            ' so no rename targets an existing file. Example with 3: _003 to _023 are deleted,
            ' _002 becomes _003, _001 becomes _002, and the live file becomes _001.
            wCnt = pOverCount - 1
            Do Until wCnt < 1

                wPath = wFolder & "\" _
                              & wFileName & "_" _
                              & FormatIndex(wCnt) _
                              & wFileNameExt

                wPathNext = wFolder & "\" _
                                         & wFileName & "_" _
                                         & FormatIndex(wCnt + 1) _
                                         & wFileNameExt

                If System.IO.File.Exists(wPath) Then
                    Rename(wPath, wPathNext)
                End If
                wCnt = wCnt - 1
            Loop

            If pOverCount > 0 Then
                wPath = pFile
                wPathNext = wFolder & "\" _
                            & wFileName & "_" _
                            & FormatIndex(1) _
                            & wFileNameExt

                If System.IO.File.Exists(wPath) Then
                    System.IO.File.Move(wPath, wPathNext)
                End If
                Return True
            End If

            ' Reached only with pOverCount 0, where the live file is deleted.
            If System.IO.File.Exists(pFile) Then
                System.IO.File.Delete(pFile)
            End If
            Return True

        Catch ex As Exception
            ' Any exception returns False, possibly after some files have already been deleted or
            ' shifted.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Str puts a leading space before non-negative numbers, and Trim removes it. Padding with
    ''' '000' and keeping the right three characters gives '007' for 7 and '123' for 123; larger
    ''' values keep only their last three digits, so 1005 gives '005'.
    ''' </summary>
    Private Function FormatIndex(ByVal pKeta As Int32) As String
        Return Right("000" & Trim(Str(pKeta)), 3)
    End Function

    ' バックアップ(name_001.ext ～)を1つずつ戻す
    Public Function RestoreFileHistory(ByVal pFile As String, ByVal pOverCount As Int32,
                        Optional ByVal pDelete As Boolean = True) As String
        '----------------------------------------------------------------
        'パラメータ      pFile        : (I/ )
        '      対象ファイル名（フルパス）
        '                pOverCount   : (I/ )
        '      バックアップ数
        '                pDelete      : (I/ )
        '      True ;対象ファイルを常に削除する
        'リターン値      "1"(OK)  "-1"（エラー)
        '----------------------------------------------------------------

        Dim wNextFile As String = ""
        Dim wNowFile As String = ""
        Dim wCnt As Int32 = 0

        Dim wWkFileNameExt As String
        Dim wWkFileName As String
        Dim wFolder As String

        wFolder = System.IO.Path.GetDirectoryName(pFile)
        wWkFileName = System.IO.Path.GetFileNameWithoutExtension(pFile)
        wWkFileNameExt = System.IO.Path.GetExtension(pFile)

        wNowFile = wFolder & "\" _
              & wWkFileName _
              & "_" & FormatIndex(1) _
                & wWkFileNameExt

        ' With pDelete True the live file is deleted first if it exists, even when no _001 exists
        ' to replace it. With False it is deleted only when _001 exists, so without backups the
        ' live file stays.
        If pDelete Then
            If System.IO.File.Exists(pFile) Then
                Try
                    System.IO.File.Delete(pFile)
                Catch ex As Exception
                    MessageBox.Show("atファイル履歴戻し 失敗" + vbCrLf _
                               + vbCrLf _
                               + "指定されたファイルの削除に失敗しました。" + vbCrLf _
                               + vbCrLf _
                               & "File=" & pFile,
                               "",
                               MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Failures are returned as the string '-1', and success later as '1'.
                    Return CStr(-1)
                End Try
            End If
        Else
            If System.IO.File.Exists(wNowFile) Then
                If System.IO.File.Exists(pFile) Then
                    Try
                        System.IO.File.Delete(pFile)
                    Catch ex As Exception
                        MessageBox.Show("atファイル履歴戻し 失敗" + vbCrLf _
                                   + vbCrLf _
                                   + "指定されたファイルの削除に失敗しました。" + vbCrLf _
                                   + vbCrLf _
                                   & "File=" & pFile,
                                   "",
                                   MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return CStr(-1)
                    End Try
                End If
            End If
        End If
        wNextFile = pFile

        wNowFile = wFolder & "\" _
                  & wWkFileName & "_" _
                  & FormatIndex(1) & wWkFileNameExt

        ' _001 becomes the live file. A failed move is ignored and processing continues.
        If System.IO.File.Exists(wNowFile) Then
            Try
                System.IO.File.Move(wNowFile, wNextFile)
            Catch ex As Exception
            End Try
        End If
        ' Each _k then moves to _k-1 for k = 2 to pOverCount, ignoring failed moves, and '1' is
        ' returned regardless. Example with 3: _001 becomes live, _002 becomes _001, _003 becomes
        ' _002.
        For wCnt = 2 To pOverCount
            wNextFile = wFolder & "\" _
                          & wWkFileName & "_" _
                          & FormatIndex(wCnt - 1) _
                          & wWkFileNameExt
            wNowFile = wFolder & "\" _
                          & wWkFileName _
                          & "_" & FormatIndex(wCnt) _
                          & wWkFileNameExt

            If System.IO.File.Exists(wNowFile) Then
                Try
                    System.IO.File.Move(wNowFile, wNextFile)
                Catch ex As Exception
                End Try
            End If

        Next

        Return CStr(1)
    End Function

    ' name.ext_001 形式でバックアップをシフトする
    Public Function RotateBackupFilesStrict(ByVal pFile As String, ByVal pOverCount As Int32,
                        Optional ByVal pChk As Boolean = True) As Boolean

        Dim wPathCnt As Int32 = 0
        Dim wPath As String = ""
        Dim wNowPath As String = ""

        ' Unlike RotateBackupFiles, pOverCount must be 1 to 999, and the '_NNN' suffix comes after
        ' the whole name, extension included. Example: 'book.xlsx' rotates to 'book.xlsx_001'.
        If pOverCount > 999 Or pOverCount < 1 Then
            Return False
        End If

        Dim wWkFileName As String
        Dim wWkFileNameExt As String
        Dim wWkFolder As String = Path.GetDirectoryName(pFile)

        wWkFileName = System.IO.Path.GetFileNameWithoutExtension(pFile)
        wWkFileNameExt = System.IO.Path.GetExtension(pFile)

        System.IO.Directory.CreateDirectory(wWkFolder)
        ' ファイルが存在しない場合終了 true 戻り値
        If IO.File.Exists(pFile) = False Then
            Return True
        End If

        'lock_check
        If pChk Then
            ' A single lock probe with no retry. A locked file is reported and False is returned.
            If IsFileLocked(pFile) Then
                MsgBox("出力先ファイル名と同じファイルが" + vbCrLf _
                            + "開かれているままに、なっている可能性があります。" + vbCrLf _
                            + vbCrLf _
                            + "エクセルファイルを閉じて下さい。" + vbCrLf _
                            + vbCrLf _
                            + "ファイル名=" & pFile,
                            MsgBoxStyle.Critical)
                Return False
            End If
        End If
        Try
            ' Clears slots pOverCount to pOverCount + 20 so the shift below never renames onto an
            ' existing file.
            For wPathCnt = pOverCount + 20 To pOverCount Step -1
                wPath = wWkFolder & "\" _
                          & wWkFileName & wWkFileNameExt _
                            & "_" & FormatIndex(wPathCnt)
                If System.IO.File.Exists(wPath) Then
                    System.IO.File.Delete(wPath)
                End If
            Next wPathCnt
            ' Shifts from the highest slot down, _N-1 to _N, ending with _001 to _002.
            For wPathCnt = pOverCount - 1 To 1 Step -1
                wNowPath = wWkFolder & "\" _
                          & wWkFileName & wWkFileNameExt _
                            & "_" & FormatIndex(wPathCnt)
                wPath = wWkFolder & "\" _
                                           & wWkFileName & wWkFileNameExt _
                                             & "_" & FormatIndex(wPathCnt + 1)
                If System.IO.File.Exists(wNowPath) Then
                    Rename(wNowPath, wPath)
                End If
            Next wPathCnt
            wNowPath = pFile
            wPath = wWkFolder & "\" _
                          & wWkFileName & wWkFileNameExt _
                            & "_" & FormatIndex(1)
            ' The live file moves into the freed _001 slot; any exception on the way returns
            ' False.
            If System.IO.File.Exists(wNowPath) Then
                System.IO.File.Move(wNowPath, wPath)
            End If

            RotateBackupFilesStrict = True
        Catch ex As Exception
            RotateBackupFilesStrict = False
        End Try

    End Function

    ' 指定日数より古いファイルを削除する
    Public Function DeleteOldFiles(ByVal pFolder As String,
                        ByVal pDays As Int32,
                        Optional ByVal pFiles As String = "*.*",
                        Optional ByVal pSubFolder As Boolean = True
                        ) As Int32

        Dim wDTS As System.TimeSpan
        Dim wFileList() As String
        Dim wFileCnt As Int32
        Dim wResultCnt As Int32
        Dim wLimitDT As Date
        Dim wReadDT As Date
        Dim wReadDay As Int32 = 0
        wFileList = New String() {}
        wResultCnt = 0
        ' The cutoff is now minus pDays days, with the time of day kept.
        wDTS = New System.TimeSpan(pDays, 0, 0, 0)
        wLimitDT = Date.Now - wDTS

        Try
            ' A listing failure, such as a missing folder, returns 0, the same as 'nothing
            ' deleted'.
            If pSubFolder Then
                wFileList = System.IO.Directory.GetFiles(pFolder, pFiles,
                            System.IO.SearchOption.AllDirectories)
            Else
                wFileList = System.IO.Directory.GetFiles(pFolder, pFiles,
                            System.IO.SearchOption.TopDirectoryOnly)
            End If
        Catch ex As Exception
            Return 0
        End Try

        Try
            wResultCnt = 0
            For wFileCnt = 0 To wFileList.Length - 1
                wReadDT = System.IO.File.GetLastWriteTime(wFileList(wFileCnt))
                ' A file is deleted when the DateDiff day count from its last write time to the
                ' cutoff is zero or more. Example with pDays 30: a file written 40 days ago gives
                ' about 10 and is deleted; one written 10 days ago gives about -20 and is kept.
                wReadDay = CInt(DateDiff(DateInterval.Day, wReadDT,
                              wLimitDT, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                If wReadDay >= 0 Then
                    If System.IO.File.Exists(wFileList(wFileCnt)) Then
                        System.IO.File.Delete(wFileList(wFileCnt))
                    End If

                    ' The count also includes files that had already disappeared before their
                    ' delete.
                    wResultCnt = wResultCnt + 1
                End If
            Next

        Catch ex As Exception
            ' A failed delete returns -1; files deleted before it stay deleted.
            Return -1
        End Try

        Return wResultCnt

    End Function

    ' 雛形ファイルを作業フォルダへ複写する
    '   ファイルが既に存在する --> 何もしない
    Public Function CreateWorkingCopy(ByVal pFileName As String,
                           ByVal pWork As String) As String

        Dim wDstFile As String = ""
        Dim bIs_Dir As Boolean = False

        ' pWork names a folder if it ends in '\' or has no extension; otherwise it is the target
        ' file path itself.
        If Helper.RightChars(pWork, 1) = "\" Then
            pWork = Helper.TrimSuffix(pWork, "\")
            bIs_Dir = True
        End If

        ' 拡張子が無ければ、ディレクトリとみなす
        If System.IO.Path.GetExtension(pWork) = "" Then
            bIs_Dir = True
        End If

        Dim wDirName As String
        If bIs_Dir Then
            Dim wExt As String
            Dim wName As String = System.IO.Path.GetFileNameWithoutExtension(pFileName)
            wExt = System.IO.Path.GetExtension(pFileName)
            ' Example: 'C:\tpl\form.xlsx' with 'D:\work\' gives 'D:\work\form.xlsx'.
            wDstFile = pWork & "\" & wName & wExt
        Else
            wDstFile = pWork
        End If

        ' An existing target is returned without copying, so edits already made to the working
        ' copy are kept.
        If System.IO.File.Exists(wDstFile) Then
            Return wDstFile
        End If

        wDirName = System.IO.Path.GetDirectoryName(wDstFile)
        System.IO.Directory.CreateDirectory(wDirName)

        Try
            System.IO.File.Copy(pFileName, wDstFile)
            Return wDstFile
        Catch ex As Exception
            MsgBox("雛形ファイルの作業フォルタへの移動に失敗しました。 on at作業ファイル作成" & vbCrLf _
                   & "Fm=" & pFileName & vbCrLf _
                   & "To=" & pWork & vbCrLf _
                   & ex.Message)
            ' An empty string signals that the copy failed.
            Return ""
        End Try
    End Function

    ' 指定フォルダが存在するドライブの調査
    '戻り値  ""  ドライブ無し  / ドライブの記号
    Public Function FindDriveWithFolder(ByVal pWork As String) As String
        Dim wWkDrive As String = ""

        wWkDrive = "C"
        ' Tries drive letters from C upward; the loop stops on reaching 'X' before testing it.
        ' pWork is appended after the drive root, so 'data' tests 'C:\data'. The bare letter is
        ' returned.
        Do Until wWkDrive = "X"
            Dim wWkStr As String = wWkDrive & ":\" & pWork
            If System.IO.Directory.Exists(wWkStr) Then
                Return wWkDrive
            End If
            wWkDrive = Chr(Asc(wWkDrive) + 1)
        Loop
        Return ""
    End Function

    ' 指定ファイルが存在するドライブの調査
    '戻り値  ""  ドライブ無し  / ドライブの記号
    Public Function FindDriveWithFile(ByVal pWork As String, ByVal pFileName As String) As String
        If pWork.Trim = "" Then
            Return ""
        End If
        ' 67 to 90 are the character codes of 'C' to 'Z', so drives C through Z are tried in
        ' order.
        Dim wWkDriveReg As Int32 = 67
        Do
            Dim wWkStr As String = Chr(wWkDriveReg)
            Dim wWorkFolder As String
            ' NormalizePath collapses doubled backslashes, so pWork may start or end with '\'.
            wWorkFolder = NormalizePath(wWkStr & ":\" & pWork _
                        & "\" & pFileName)
            If System.IO.File.Exists(wWorkFolder) Then
                Return wWkStr
            End If
            wWkDriveReg = wWkDriveReg + 1
        Loop Until wWkDriveReg > 90

        Return ""
    End Function


    ''' <summary>
    ''' フォルダの設置場所を調査し、パスを返す
    ''' </summary>
    ''' <param name="pFileName">フォルダ名</param>
    ''' <param name="pDir">フォルダ内に存在を確認するファイル名</param>
    ''' <param name="pDirectSearch">起動フォルダを先にチェック</param>
    ''' <returns>存在したフォルダのパス</returns>
    Public Function LocateFile(ByVal pFileName As String,
                               ByVal pDir As String,
                               Optional ByVal pDirectSearch As Boolean = False) As String

        Dim wWkDrive As Int32
        Dim wAs As String = ""
        ' On Error GoTo, with Resume Next at the label, skips any failing statement and continues
        ' with the next one, so errors never leave this method.
        On Error GoTo atCmnPath_Err

        LocateFile = ""
        pDir = pDir.Trim

        Dim wCmp As String
        Dim wOrgDir As String
        ' Search order: the startup folder (only with pDirectSearch), the root of the startup
        ' drive, drives C to Z, roaming AppData, Documents, and finally the application folder. At
        ' each place, with pDir blank the folder pFileName must exist; otherwise the file
        ' pFileName\pDir must exist, and the folder pFileName is returned.
        If pDirectSearch Then
            wOrgDir = Application.StartupPath
            If pDir = "" Then
                wCmp = NormalizePath(wOrgDir & "\" & pFileName)
                If System.IO.Directory.Exists(wCmp) Then
                    LocateFile = wCmp
                    Exit Function
                End If
            Else
                wCmp = NormalizePath(wOrgDir & "\" & pFileName & "\" & pDir)
                If System.IO.File.Exists(wCmp) Then
                    LocateFile = NormalizePath(wOrgDir & "\" & pFileName)
                    Exit Function
                End If
            End If
        End If

        wOrgDir = Application.StartupPath
        ' Takes the text before the first ':'. A one-character result means the startup path
        ' begins with a drive letter.
        wAs = Helper.TextBeforeFirst(wOrgDir, ":")
        If wAs.Length = 1 Then
            wOrgDir = wAs & ":"
            If pDir = "" Then
                wCmp = NormalizePath(wOrgDir & "\" & pFileName)
                If System.IO.Directory.Exists(wCmp) Then
                    LocateFile = wCmp
                    Exit Function
                End If
            Else
                wCmp = NormalizePath(wOrgDir & "\" & pFileName & "\" & pDir)
                If System.IO.File.Exists(wCmp) Then
                    LocateFile = NormalizePath(wOrgDir & "\" & pFileName)
                    Exit Function
                End If
            End If
        End If

        wWkDrive = 67
        Do
            wOrgDir = Chr(wWkDrive) & ":"
            If pDir = "" Then
                wCmp = NormalizePath(wOrgDir & "\" & pFileName)
                If System.IO.Directory.Exists(wCmp) Then
                    LocateFile = wCmp
                    Exit Function
                End If
            Else
                wCmp = NormalizePath(wOrgDir & "\" & pFileName & "\" & pDir)
                If System.IO.File.Exists(wCmp) Then
                    LocateFile = NormalizePath(wOrgDir & "\" & pFileName)
                    Exit Function
                End If
            End If
            wWkDrive = wWkDrive + 1
        Loop Until wWkDrive > 90

        wOrgDir = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If Trim(wOrgDir) <> "" Then
            If pDir = "" Then
                wCmp = NormalizePath(wOrgDir & "\" & pFileName)
                If System.IO.Directory.Exists(wCmp) Then
                    LocateFile = wCmp
                    Exit Function
                End If
            Else
                wCmp = NormalizePath(wOrgDir & "\" & pFileName & "\" & pDir)
                If System.IO.File.Exists(wCmp) Then
                    LocateFile = NormalizePath(wOrgDir & "\" & pFileName)
                    Exit Function
                End If
            End If
        End If

        wOrgDir = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        If Trim(wOrgDir) <> "" Then
            If pDir = "" Then
                wCmp = NormalizePath(wOrgDir & "\" & pFileName)
                If System.IO.Directory.Exists(wCmp) Then
                    LocateFile = wCmp
                    Exit Function
                End If
            Else
                wCmp = NormalizePath(wOrgDir & "\" & pFileName & "\" & pDir)
                If System.IO.File.Exists(wCmp) Then
                    LocateFile = NormalizePath(wOrgDir & "\" & pFileName)
                    Exit Function
                End If
            End If
        End If

        ' The last fallback returns the application folder itself: when pDir is blank, or when
        ' pDir exists directly inside it. Failing both, the result is ''.
        LocateFile = My.Application.Info.DirectoryPath
        If pDir = "" Then
            Exit Function
        End If
        wCmp = My.Application.Info.DirectoryPath & "\" & pDir
        If System.IO.File.Exists(wCmp) Then
            Exit Function
        End If
        LocateFile = ""
        Exit Function
atCmnPath_Err:
        Resume Next

    End Function

    ' 戻り値 書込み可能なフォルダ string
    Public Function ResolveWritableFolder(ByVal pSysFolder As String,
                               ByVal pAt As String, Optional ByVal pWorkFolder As String = "\At") As String
        Dim wSearchPath As String = pSysFolder

        ' 0 from TestFolderWritable means writable. Any other result (99999 for a missing folder,
        ' or an error number) falls back to FindDataFolder's search.
        If TestFolderWritable(wSearchPath) = 0 Then
            Return wSearchPath
        End If

        Return FindDataFolder(pAt, pWorkFolder)
    End Function

    ' 戻り値 システム起動フォルダ string
    Public Function ResolveAppFolder(ByVal pAt As String, Optional ByVal pWorkFolder As String = "\At") As String
        ' Works like ResolveWritableFolder but starts from the startup folder. Unlike
        ' GetStartupDataFolder, there is no Program Files exclusion.
        Dim wSearchPath As String = Application.StartupPath

        If TestFolderWritable(wSearchPath) = 0 Then
            Return wSearchPath
        End If

        Return FindDataFolder(pAt, pWorkFolder)
    End Function

    ' 戻り値：書込み可能な格納場所（レジストリに登録する）
    Public Function PrepareFolder(ByVal pAt As String, Optional ByVal pWorkFolder As String = "\At",
                    Optional ByVal pFlag As String = "") As String
        Dim wSearchFolder As String = ""
        Dim wCmp As Int32

        wSearchFolder = ResolveAppFolder(pAt, pWorkFolder)

        ' The folder found, possibly '', is recorded in the registry under the assembly's name.
        ' The registry result is ignored and the folder is returned either way.
        wCmp = RegisterInstallInfo(wSearchFolder, "")
        Return wSearchFolder

    End Function

    ''' <summary>
    ''' ファイルサイズを返す
    ''' </summary>
    Public Function GetFileSize(ByVal pFilePath As String) As Int64

        ' Any failure, a missing file included, returns 0, which cannot be told apart from an
        ' empty file.
        Try
            Dim fi As New System.IO.FileInfo(pFilePath)
            Return fi.Length
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' フォルダサイズを返す
    ''' </summary>
    Public Function GetFolderSize(ByVal pPath As String) As Long

        Dim di As New System.IO.DirectoryInfo(pPath)
        ' Delegates to the DirectoryInfo overload, which does the recursive sum.
        Return GetFolderSize(di)
    End Function

    'フォルダ下のファイルのファイルサイズの合計を返す関数
    Public Function GetFolderSize(ByVal di As System.IO.DirectoryInfo) As Long

        ' Recursive total of all file lengths in bytes. There is no exception handling, so an
        ' unreadable subfolder throws to the caller.
        Dim size As Long = 0
        'フォルダ下のすべてのファイルのサイズを取得
        For Each f As System.IO.FileInfo In di.GetFiles()
            size += f.Length
        Next

        'サブフォルダのファイルのサイズを合計する
        For Each d As System.IO.DirectoryInfo In di.GetDirectories()
            size += GetFolderSize(d)
        Next

        Return size
    End Function

    ''' <summary>
    ''' フォルダ中の、マスクに一致するファイルのファイルサイズの合計を返す関数
    ''' </summary>
    Public Function GetFilteredFolderSize(ByVal pPath As String,
                   ByRef pFolderCount As Int32,
                   ByVal pInMask As String,
                   ByVal pExMask As String,
                   Optional ByRef pLabBar As Label = Nothing) As Long

        Dim di As New System.IO.DirectoryInfo(pPath)
        Dim wInN() As String = Nothing
        Dim wExN() As String = Nothing
        ' Blank masks become empty arrays, which IsFileMatch treats like Nothing: nothing excluded
        ' and everything included.
        wInN = SplitWildcards(pInMask, True)
        wExN = SplitWildcards(pExMask, True)

        Return GetFilteredFolderSize(di, pFolderCount, wInN, wExN, Nothing)
    End Function

    Public Function GetFilteredFolderSize(ByVal di As System.IO.DirectoryInfo,
                   ByRef pFolderCount As Int32,
                   ByVal pInMask() As String,
                   ByVal pExMask() As String,
                   Optional ByRef pLabBar As Label = Nothing) As Long

        Dim wSubFolderCount As Int32
        Dim wSubFiles As Int32
        Dim size As Long = 0
        wSubFolderCount = 0
        wSubFiles = 0
        ' pFolderCount is reset and ends as the number of matching files in this folder and every
        ' folder below it.
        pFolderCount = 0

        'フォルダ下のすべてのファイルのサイズを取得
        For Each f As System.IO.FileInfo In di.GetFiles()
            wSubFiles = wSubFiles + 1
            ' Masks are passed by position to the array overload of IsFileMatch, whose second
            ' parameter is its exclusion list and third its inclusion list.
            If IsFileMatch(f.Name, pInMask, pExMask) = True Then
                size += f.Length
                pFolderCount = pFolderCount + 1
            End If
            ' Progress text: matching count / files seen here / bytes so far : current path.
            Helper.SetLabelText("フォルダ調査中 " & pFolderCount & "/" & wSubFiles & "/" & size & ":" & f.FullName,
                     pLabBar)
        Next

        'サブフォルダのファイルのサイズを合計する
        For Each d As System.IO.DirectoryInfo In di.GetDirectories()
            ' Each recursion reports its own count through wSubFolderCount, which is added here.
            ' The label is not passed down, so progress shows only for the top folder's own files.
            size += GetFilteredFolderSize(d, wSubFolderCount,
                               pInMask, pExMask)
            pFolderCount = pFolderCount + wSubFolderCount
        Next

        Return size
    End Function


#Region "GetFileList "

    ''' <summary>
    ''' Resets a newly added slot. Fields of a structure created by ReDim start as Nothing; this
    ''' makes them empty strings.
    ''' </summary>
    Protected Sub ClearFileEntry(ByRef pInfo As FileEntry)

        pInfo.RelativePath = ""
        pInfo.BaseFolder = ""

    End Sub

    ' ファイルのリストを作成する(Recursive)
    Public Function GetFileList(ByVal pInList() As String, ByRef pList() As FileEntry,
                          Optional ByVal pBaseFolder As String = "",
                          Optional ByVal pInMask() As String = Nothing,
                          Optional ByVal pExMask() As String = Nothing) As Int32
        '----------------------------------------------------------------
        'パラメータ      pInList    : (I/ ) ファイル・フォルダ名の配列
        '                pList      : (I/O) ファイル一覧（追加される）
        '                pBaseFolder: (I/ ) ファイル一覧の基点
        '                pInMask()  : (I/ ) 正規表現マスク配列
        '                pExMask()  : (I/ ) 正規表現マスク配列
        ' リターン値      追加件数   -1=Error Out
        '----------------------------------------------------------------
        Dim wChk As Boolean = True
        Dim wWkMax As Int32
        Dim wWkBaseFolder As String = ""
        wWkMax = 0
        Dim wRet As Int32 = 0

        Try
            ' pList must be an allocated array, possibly empty, because its Length sizes each
            ' ReDim. Entries of pInList are trimmed in place.
            For wFi As Int32 = 0 To pInList.Length - 1
                pInList(wFi) = pInList(wFi).Trim

                ' Paths that are neither file nor folder (-1), or whose check failed (-2), are
                ' skipped silently.
                wRet = GetPathKind(pInList(wFi))

                Select Case wRet
                    Case 1
                        '     ファイルなら単一のリストに加える
                        If System.IO.File.Exists(pInList(wFi)) Then
                            wChk = IsFileMatch(pInList(wFi), pInMask, pExMask)
                            If wChk Then
                                ' Grows pList by one and fills the new last slot, so entries added
                                ' by earlier calls are kept.
                                ReDim Preserve pList(pList.Length)
                                ClearFileEntry(pList(pList.Length - 1))
                                ' ファイル一覧の基点
                                If pBaseFolder.Trim <> "" Then
                                    wWkBaseFolder = pBaseFolder.Trim
                                Else
                                    wWkBaseFolder = System.IO.Path.GetDirectoryName(pInList(wFi))
                                End If
                                pList(pList.Length - 1).BaseFolder = wWkBaseFolder
                                ' 基点から、処理対象までのパス
                                pList(pList.Length - 1).RelativePath = Helper.TrimPrefix(
                                    Helper.TrimPrefix(pInList(wFi).Trim, wWkBaseFolder.Trim),
                                        "\")
                                wWkMax = wWkMax + 1
                            End If
                        End If
                    Case 2
                        '   フォルダなら配下のファイルを加える
                        If pBaseFolder.Trim <> "" Then
                            wWkBaseFolder = pBaseFolder.Trim
                        Else
                            wWkBaseFolder = GetParentFolder(pInList(wFi))
                        End If

                        ' All files below are listed at once with AllDirectories and fed back
                        ' through this method as plain files, with the include masks and Nothing
                        ' as the exclusion list.
                        Dim wInList() As String = System.IO.Directory.GetFiles(pInList(wFi), "*.*",
                        System.IO.SearchOption.AllDirectories)
                        wRet = GetFileList(wInList, pList, wWkBaseFolder, pInMask, Nothing)
                        wWkMax = wWkMax + wRet

                End Select
            Next

            ' Returns how many entries were added, summed across the recursion.
            Return wWkMax

        Catch ex As Exception
            MessageBox.Show("Error on GetFileList" & vbCrLf & vbCrLf _
                            & "pInList=" & pInList.Length & vbCrLf _
                            & "pBaseFolder=" & pBaseFolder & vbCrLf _
                            & ex.Message,
                            "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Returns -1 after an exception; entries already added remain in pList.
            Return -1
        End Try

    End Function

#End Region


    Public Function ListFiles(ByVal pBaseFolder As String, ByVal pMask As String,
                        Optional ByVal pFullPath As Boolean = True,
                        Optional ByVal pAddDirInfo As Boolean = False,
                        Optional ByRef pLabBar As Label = Nothing) As String()
        '--------------------------------------------------------------------
        'パラメータ      pBaseFolder : (I/ ) 検索フォルダ
        '                pMask       : (I/ ) ワイルドカード（，区切り）
        '                pFullPath   : (I/ ) True ;直下のみ  False ;サブフォルダも検索
        '                pAddDirInfo : (I/ ) True ;基点フォルダを除いたパスで返す
        '--------------------------------------------------------------------
        Dim wInFiles() As String = Nothing
        Dim wInAdd As Int32
        Dim wWkFiles() As String = Nothing
        Dim wInI As Int32
        Dim wMask() As String
        Dim wMaskAdd As Int32
        wInAdd = 0

        ' Masks are used untrimmed and go straight to Directory.GetFiles, so write them without
        ' spaces around the commas.
        wMask = Split(pMask, ",")
        If wMask.Length = 0 Then
            ReDim wMask(0)
            wMask(0) = "*"
        End If

        Try
            wInAdd = -1
            For wMaskAdd = 0 To wMask.Length - 1
                Helper.SetLabelText("ファイルリスト取得中。。Mask=" & wMask(wMaskAdd) & " ：" & pBaseFolder,
                        pLabBar)

                ' pFullPath True searches only the top folder; False includes subfolders.
                If pFullPath Then
                    wWkFiles = System.IO.Directory.GetFiles(pBaseFolder, wMask(wMaskAdd),
                           System.IO.SearchOption.TopDirectoryOnly)
                Else
                    wWkFiles = System.IO.Directory.GetFiles(pBaseFolder, wMask(wMaskAdd),
                           System.IO.SearchOption.AllDirectories)
                End If

                ' Results for all masks are concatenated, so a file that matches two masks appears
                ' twice.
                For wInI = 0 To wWkFiles.Length - 1
                    wInAdd = wInAdd + 1

                    ReDim Preserve wInFiles(wInAdd)

                    wInFiles(wInAdd) = wWkFiles(wInI)
                Next

            Next
            Helper.SetLabelText("調整中。。", pLabBar)

            Dim wStringComparer As System.StringComparer
            ' Sorting is ordinal and ignores case.
            wStringComparer = StringComparer.OrdinalIgnoreCase

            If IsNothing(wInFiles) = False Then
                'Array型の配列を並べ替える
                Array.Sort(wInFiles, wStringComparer)

                If pAddDirInfo Then
                    For wInI = 0 To wInFiles.Length - 1
                        ' Removes every occurrence of pBaseFolder with a case-sensitive
                        ' String.Replace, leaving the leading '\'.
                        wInFiles(wInI) = wInFiles(wInI).Replace(pBaseFolder, "")
                    Next
                End If
            End If

            Helper.SetLabelText("", pLabBar)
            ' No files at all gives Nothing rather than an empty array, and so does any exception.
            Return wInFiles
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    'ファイル一覧をログファイルに出力
    Public Function WriteFileList(ByVal pInputFolder As String,
                        ByVal pMask As String,
                        ByVal pOutFile As String,
                        ByRef pLabBar As Label) As Int32

        'パラメータ      pInputFolder : (I/ ) 検索フォルダ
        'パラメータ      pMask        : (I/ ) ワイルドカード
        'パラメータ      pOutFile     : (I/ ) ログファイル名
        'パラメータ      pLabBar      : (I/ )
        ' フォーム上状態表示用ラベル
        Dim wInAdd As Int32
        Dim wInFiles() As String
        Dim wWrite As UTF8Encoding
        wInAdd = 0
        pLabBar.Text = "ファイルリスト 作成開始。。。"
        pLabBar.Refresh()
        ' DoEvents lets the label repaint and the form respond during a long scan.
        System.Windows.Forms.Application.DoEvents()

        ' The listing runs outside the Try, so its errors reach the caller as exceptions.
        wInFiles = System.IO.Directory.GetFiles(pInputFolder, pMask,
                                            System.IO.SearchOption.AllDirectories)
        ' Array.Sort uses the default string comparison here, not the OrdinalIgnoreCase comparer
        ' of ListFiles.
        Array.Sort(wInFiles)

        ' The previous list moves to _001, keeping up to ten old lists, so the append below starts
        ' a fresh file unless that move failed.
        RotateBackupsUnchecked(pOutFile, 10)
        wWrite = New UTF8Encoding(True)
        Dim wFn As StreamWriter

        Dim wTempStr As String
        Try
            ' Writes Shift_JIS text in append mode. Each line is the path with the pInputFolder
            ' text removed, ending in CRLF.
            wFn = New StreamWriter(pOutFile, True, System.Text.Encoding.GetEncoding("shift_jis"))
            Using wFn
                wInAdd = 0
                For wLoops As Int32 = 0 To wInFiles.Length - 1
                    ' The label updates every 100 files and the message loop is pumped every 1000,
                    ' which keeps UI work small on large trees.
                    If wLoops Mod 100 = 0 Then

                        pLabBar.Text = wLoops & "/" _
                        & wInFiles.Length & "     " & wInFiles(wLoops)
                        pLabBar.Refresh()
                        If wLoops Mod 1000 = 0 Then
                            System.Windows.Forms.Application.DoEvents()
                        End If

                    End If
                    wTempStr = wInFiles(wLoops).Replace(pInputFolder, "") & vbCrLf
                    wFn.Write(wTempStr)
                    wInAdd = wInAdd + 1
                Next

                wFn.Close()
                pLabBar.Text = ""
                pLabBar.Refresh()
            End Using

        Catch ex As Exception
            MsgBox("出力ファイルのオープンに失敗しました。 on patLogOut" & vbCrLf _
                  & pOutFile & vbCrLf _
                  & ex.Message)
            Return -1
        End Try

        pLabBar.Text = ""
        pLabBar.Refresh()
        ' Returns the number of files listed, or -1 if the output file could not be written.
        Return wInFiles.Length
    End Function

    'ファイル一覧をログファイルに出力（更新日時付き）
    Public Function WriteFileListWithDates(ByVal pBaseFolder As String, ByVal pMask As String,
            ByVal pOutFile As String, ByRef pLabBar As Label) As Int32

        ' Overload that always adds the last write time.
        Return WriteFileListWithDates(pBaseFolder, pMask, True, pOutFile, pLabBar)

    End Function


    'ファイル一覧をログファイルに出力
    'パラメータ      pBaseFolder  : (I/ ) 検索フォルダ
    'パラメータ      pMask        : (I/ ) ワイルドカード
    'パラメータ      pFileDate    : (I/ ) 更新日時を付加するか
    'パラメータ      pOutFile     : (I/ ) ログファイル名
    'パラメータ      pLabBar      : (I/ ) フォーム上状態表示用ラベル
    Public Function WriteFileListWithDates(ByVal pBaseFolder As String, ByVal pMask As String,
           ByVal pFileDate As Boolean,
           ByVal pOutFile As String, ByRef pLabBar As Label) As Int32

        Dim wInADD As Int32
        Dim wInFiles() As String
        Dim wWrite As UTF8Encoding
        Dim wWriteLine As String

        wInADD = 0
        pLabBar.Text = "ファイルリスト 作成開始。。。"
        pLabBar.Refresh()
        System.Windows.Forms.Application.DoEvents()

        wInFiles = System.IO.Directory.GetFiles(pBaseFolder, pMask,
                                   System.IO.SearchOption.AllDirectories)
        Array.Sort(wInFiles)

        RotateBackupsUnchecked(pOutFile, 10)

        wWrite = New UTF8Encoding(True)

        Dim wFn As StreamWriter
        Dim wWriteStampDate As Date

        Try
            wFn = New StreamWriter(pOutFile, True, System.Text.Encoding.GetEncoding("shift_jis"))
            Using wFn
                wInADD = 0
                For wLoops As Int32 = 0 To wInFiles.Length - 1
                    If wLoops Mod 100 = 0 Then

                        pLabBar.Text = wLoops & "/" _
                                & wInFiles.Length & "     " & wInFiles(wLoops)
                        pLabBar.Refresh()
                        If wLoops Mod 1000 = 0 Then
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    End If
                    wWriteStampDate = System.IO.File.GetLastWriteTime(wInFiles(wLoops))
                    wWriteLine = wInFiles(wLoops).Replace(pBaseFolder, "")

                    If pFileDate Then
                        ' With pFileDate, the last write time follows a tab, formatted by
                        ' DateTime.ToString in the current culture.
                        wWriteLine = wWriteLine _
                        & vbTab & wWriteStampDate.ToString
                    End If

                    wWriteLine = wWriteLine & vbCrLf
                    wFn.Write(wWriteLine)

                    wInADD = wInADD + 1

                Next

                wFn.Close()
                pLabBar.Text = ""
                pLabBar.Refresh()
            End Using

        Catch ex As Exception
            MsgBox("出力ファイルのオープンに失敗しました。 on patLogOut" & vbCrLf _
                  & pOutFile & vbCrLf _
                  & ex.Message)
            Return -1
        End Try

        pLabBar.Text = ""
        pLabBar.Refresh()

        ' Returns the number of files listed, or -1 when the output file could not be opened or
        ' written.
        Return wInFiles.Length
    End Function


    ' フォルダ配下のファイルの最新更新日時を返す
    Public Function GetLatestFileTime(ByVal pDir As String, Optional ByRef pCnt As Int32 = 0,
                        Optional ByVal pMaxCount As Int32 = 9999) As DateTime
        Dim wFiles As IEnumerable(Of String)
        ' This initial value comes back unchanged when no file is seen, so callers can test for
        ' it.
        Dim wMaxDate As DateTime = DateTime.Parse("1800/01/01")
        Dim wChkDate As DateTime
        Dim wCnt As Int32 = 0

        Try
            ' EnumerateFiles yields paths one at a time, so the count limit stops the walk early
            ' instead of listing the whole tree first.
            wFiles = System.IO.Directory.EnumerateFiles(pDir, "*",
                              System.IO.SearchOption.AllDirectories)

            For Each wFile As String In wFiles
                wChkDate = System.IO.File.GetLastWriteTime(wFile)
                If wMaxDate < wChkDate Then
                    wMaxDate = wChkDate
                End If
                ' pCnt is added to and never reset, so a caller that passes a running total gets
                ' it increased.
                pCnt = pCnt + 1
                wCnt = wCnt + 1
                ' The check follows the increment, so at most pMaxCount + 1 files are examined
                ' (10000 with the default).
                If wCnt > pMaxCount Then
                    Exit For
                End If
            Next
            Return wMaxDate
        Catch ex As Exception
            ' An error during the walk, such as an inaccessible subfolder, ends it and returns the
            ' newest time seen so far.
            Return wMaxDate
        End Try
    End Function

    ' インターフェイス  1= ファイル集積（サブフォルダのファイルを指定フォルダへ移動）
    Public Function CollectFilesByExtension(ByVal pOldFolder As String,
    ByVal pNewExt As String,
    ByRef pLabBar As Label) As Int32

        Dim wIAD As Int32 = 0
        Dim wOAD As Int32 = 0
        Dim wFiles() As String
        Dim wOldFolder As String = ""
        Dim wOldFile As String = ""
        Dim wNewFile As String = ""
        Dim wOldExt As String = ""
        Dim wNewExt As String = ""

        If Trim(pOldFolder) = "" Then
            MsgBox("集積対象フォルダを指定して下さい。",
            MsgBoxStyle.Critical)
            Return -1
        End If

        ' pNewExt is given without a dot. It is uppercased for the filter and for comparison with
        ' each file's extension.
        wNewExt = UCase(Trim(pNewExt))
        If wNewExt = "" Then
            wOldExt = "*.*"
        Else
            wOldExt = "*." & wNewExt
        End If

        wOldFolder = Trim(pOldFolder)

        wFiles = System.IO.Directory.GetFiles(wOldFolder, wOldExt,
                                  System.IO.SearchOption.AllDirectories)

        wIAD = wFiles.Length

        For wOAD = 0 To wIAD - 1
            pLabBar.Text = "ファイルコピー中。" & wFiles(wOAD)
            pLabBar.Refresh()
            If wOAD Mod 100 = 0 Then
                System.Windows.Forms.Application.DoEvents()
            End If

            wOldFile = System.IO.Path.GetFileNameWithoutExtension(wFiles(wOAD))
            wOldExt = System.IO.Path.GetExtension(wFiles(wOAD))

            ' Each matching file moves into pOldFolder itself: a copy with overwrite, then Kill on
            ' the source. Files already at the top level are skipped by a case-insensitive path
            ' comparison.
            If wNewExt = "" Or "." & wNewExt = UCase(wOldExt) Then
                wNewFile = wOldFolder & "\" & wOldFile & wOldExt
                If UCase(wFiles(wOAD).ToUpper) <> UCase(wNewFile.ToUpper) Then
                    ' Files with the same name in different subfolders overwrite one another, so
                    ' the last one processed wins.
                    System.IO.File.Copy(wFiles(wOAD), wNewFile, True)
                    Kill(wFiles(wOAD))
                End If
            End If
        Next
        pLabBar.Text = "ファイル集積 終了。" _
                    & " 件数= " & wIAD
        pLabBar.Refresh()

        ' Returns every file found, top-level ones included.
        Return wIAD

    End Function

    ''' <summary>
    ''' ファイル名を変換して、1つのフォルダへコピーする
    ''' </summary>
    ''' <param name="pFrFolder">変換元フォルダ</param>
    ''' <param name="pToFolder">変換先フォルダ</param>
    ''' <param name="pExt">拡張子</param>
    ''' <param name="pLabBar">状態表示用ラベル</param>
    Public Function RenameAndCopyFiles(ByVal pFrFolder As String, ByVal pToFolder As String, ByVal pExt As String,
    ByRef pLabBar As Label) As Int32
        Dim wIAD As Int32 = 0
        Dim wOAD As Int32 = 0
        Dim wFiles() As String
        Dim wOldFolder As String = ""
        Dim wToFolder As String = ""
        Dim wNewFile As String = ""
        Dim wOldExt As String = ""
        Dim wToExt As String = ""

        If Trim(pFrFolder) = "" Then
            MsgBox("変換元フォルダを指定して下さい。",
            MsgBoxStyle.Critical)
            Return -1
        End If
        If Trim(pToFolder) = "" Then
            MsgBox("変換先フォルダを指定して下さい。",
            MsgBoxStyle.Critical)
            Return -1
        End If

        wToExt = UCase(Trim(pExt))
        If wToExt = "" Then
            wOldExt = "*.*"
        Else
            wOldExt = "*." & wToExt
        End If

        wOldFolder = Trim(pFrFolder)
        wToFolder = Trim(pToFolder)

        wFiles = System.IO.Directory.GetFiles(wOldFolder, wOldExt,
                                              System.IO.SearchOption.AllDirectories)

        wIAD = wFiles.Length

        For wOAD = 0 To wIAD - 1
            pLabBar.Text = "ファイル名変換 & コピー中。" & wOAD & "    " & wFiles(wOAD)
            pLabBar.Refresh()
            If wOAD Mod 100 = 0 Then
                System.Windows.Forms.Application.DoEvents()
            End If
            wOldExt = System.IO.Path.GetExtension(wFiles(wOAD))

            If wToExt = "" Or "." & wToExt = UCase(wOldExt) Then
                ' Flattens each path below the source folder into one name with EncodeFileName.
                ' Example: 'C:\src\a\b.txt' under 'C:\src' is copied as '~!a~!b.txt'.
                wNewFile = EncodeFileName(wFiles(wOAD), wOldFolder)
                ' An empty result from EncodeFileName means the file is skipped.
                If wNewFile <> "" Then
                    ' The destination folder is not created here, and Copy overwrites an existing
                    ' file of the same name.
                    System.IO.File.Copy(wFiles(wOAD), wToFolder & "\" & wNewFile, True)
                End If
            End If
        Next
        pLabBar.Text = "ファイル名変換 終了 " _
            & wIAD _
            & ""
        pLabBar.Refresh()

        ' Returns the number of files found, skipped ones included.
        Return wIAD

    End Function

    ''' <summary>
    ''' 変換済ファイル名を、フォルダ構成に戻してコピーする
    ''' </summary>
    ''' <param name="pFrRoot">変換元フォルダ</param>
    ''' <param name="pToRoot">変換先フォルダ</param>
    ''' <param name="pExt">拡張子</param>
    ''' <param name="pLabBar">状態表示用ラベル</param>
    ''' <param name="pSubFolder">サブフォルダも対象とする</param>
    Public Function CopyFilesByExtension(ByVal pFrRoot As String, ByVal pToRoot As String,
                        ByVal pExt As String, ByRef pLabBar As Label,
                          Optional ByVal pSubFolder As Boolean = False) As Int32

        Dim wIAD As Int32 = 0
        Dim wOAD As Int32 = 0
        Dim wFiles() As String
        Dim wOldFolder As String = ""
        Dim wToFolder As String = ""
        Dim wNewFile As String = ""
        Dim wOldExt As String = ""
        Dim wToExt As String = ""
        Dim wFilter As String = ""
        Dim wStatus As Int32 = 0
        Dim wDscFile As String = ""

        If Trim(pFrRoot) = "" Then
            MsgBox("変換元フォルダを指定して下さい。",
                 MsgBoxStyle.Critical)
            Return -1
        End If
        If Trim(pToRoot) = "" Then
            MsgBox("変換先フォルダを指定して下さい。",
                MsgBoxStyle.Critical)
            Return -1
        End If

        ' pExt is uppercased but not trimmed.
        wToExt = UCase(pExt)
        If wToExt = "" Then
            wFilter = "*.*"
        Else
            wFilter = "*." & wToExt
        End If

        wOldFolder = Trim(pFrRoot)
        wToFolder = Trim(pToRoot)

        If pSubFolder Then
            wFiles = System.IO.Directory.GetFiles(wOldFolder, wFilter,
                                                   System.IO.SearchOption.AllDirectories)
        Else
            wFiles = System.IO.Directory.GetFiles(wOldFolder, wFilter,
                                                  System.IO.SearchOption.TopDirectoryOnly)
        End If

        System.Array.Sort(wFiles)

        wIAD = wFiles.Length
        For wOAD = 0 To wIAD - 1
            pLabBar.Text = "ファイル変換コピー中。" _
            & wOAD & "/" & wIAD _
            & "  " _
            & wFiles(wOAD)
            pLabBar.Refresh()
            If wOAD Mod 100 = 0 Then
                System.Windows.Forms.Application.DoEvents()
            End If

            wOldExt = System.IO.Path.GetExtension(wFiles(wOAD))

            If wToExt = "" _
                Or "." & wToExt = UCase(wOldExt) Then
                ' Reverses RenameAndCopyFiles: the flat name relative to the source root is
                ' decoded into a relative path under pToRoot.
                wNewFile = StripPrefix(wFiles(wOAD), wOldFolder)
                wDscFile = DecodeFileName(wNewFile, wToFolder)

                ' EnsureWritableFile creates a missing subfolder. A result below 1 stops the whole
                ' run with -1, and earlier copies stay in place.
                wStatus = EnsureWritableFile(wDscFile, True)

                If wStatus < 1 Then
                    MessageBox.Show("書き込み先フォルダの作成に失敗しました。" _
                                        & vbCrLf _
                                        & vbCrLf _
                                        & "件数  =" & wOAD & "/" & wIAD & vbCrLf _
                                        & "作成先=" & wNewFile,
                                        "ファイルコピー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return -1
                End If
                System.IO.File.Copy(wFiles(wOAD), wDscFile, True)
            End If
        Next
        pLabBar.Text = "ファイル変換コピー 終了 " _
                & wIAD _
                & ""
        pLabBar.Refresh()

        Return wIAD

    End Function


    ' ファイル比較（結果をログファイルに出力）
    Public Function CompareFolders(ByVal pFrRoot As String, ByVal pExt As String, ByVal pToRoot As String,
                        ByVal pNewExt As String, ByVal pOutFile As String,
                        ByRef pLabBar As Label,
                        Optional ByVal pSubFolder As Boolean = True) As Int32

        Dim wOLoop As Int32
        Dim wOldExt As String
        Dim wOldFile As String
        Dim wNowFolder As String
        Dim wFiles() As String
        Dim wImgCnt As Int32 = 0
        Dim wErrCnt As Int32
        Dim wBackUpFolder As String
        Dim wLogFile As String
        Dim wFilterExt As String
        Dim wWkStr As String
        Dim wExtUpper As String
        Dim wNewExt As String
        Dim wOldFolder As String = ""
        Dim wNewFolder As String = ""
        Dim wOutCnt As Int32
        Dim wBackUpFile As String = ""

        wOLoop = 0
        wFilterExt = ""
        wExtUpper = ""
        wNewExt = ""
        wBackUpFolder = ""
        wErrCnt = 0
        wOutCnt = 0
        wWkStr = ""
        wLogFile = ""
        wNowFolder = ""
        wOldFile = ""
        wOldExt = ""

        If Trim(pFrRoot) = "" Then
            MsgBox("変換元フォルダを指定して下さい。",
                 MsgBoxStyle.Critical)
            Return -1
        End If
        If Trim(pToRoot) = "" Then
            MsgBox("変換先フォルダを指定して下さい。",
                MsgBoxStyle.Critical)
            Return -1
        End If

        wExtUpper = UCase(Trim(pExt))
        wNewExt = UCase(Trim(pToRoot))
        If wExtUpper = "" Then
            wFilterExt = "*.*"
        Else
            wFilterExt = "*." & wExtUpper
        End If

        wOldFolder = Trim(pFrRoot)
        wNewFolder = Trim(pToRoot)

        If pSubFolder Then
            wFiles = System.IO.Directory.GetFiles(wOldFolder, wFilterExt,
                                         System.IO.SearchOption.AllDirectories)
        Else
            wFiles = System.IO.Directory.GetFiles(wOldFolder, wFilterExt,
                                         System.IO.SearchOption.TopDirectoryOnly)
        End If

        Array.Sort(wFiles)

        wImgCnt = wFiles.Length

        ' ログファイル
        wLogFile = pOutFile
        ' The log is rotated first, keeping ten previous logs, so each run starts a new log.
        RotateBackupsUnchecked(wLogFile, 10)

        wErrCnt = 0
        wOutCnt = 0
        For wOLoop = 0 To wImgCnt - 1
            pLabBar.Text = "ファイル比較中。" & wFiles(wOLoop)
            pLabBar.Refresh()
            If wOLoop Mod 100 = 0 Then
                System.Windows.Forms.Application.DoEvents()
            End If

            wBackUpFolder = StripPrefix(wFiles(wOLoop), wOldFolder)
            wNowFolder = System.IO.Path.GetDirectoryName(wFiles(wOLoop))
            wOldFile = System.IO.Path.GetFileNameWithoutExtension(wFiles(wOLoop))
            wOldExt = System.IO.Path.GetExtension(wFiles(wOLoop))

            If wExtUpper = "" _
                Or wExtUpper = UCase(wOldExt) Then
                ' The expected counterpart is built from the destination root, the source file's
                ' folder, its base name and wNewExt, joined with '\' and '.'.
                If wNowFolder.Trim <> "" Then
                    wBackUpFile = wNewFolder & "\" & wNowFolder & "\" & wOldFile _
                        & "." & wNewExt
                Else
                    wBackUpFile = wNewFolder & "\" & wOldFile _
                        & "." & wNewExt
                End If

                ' One comma-separated line per checked file: '○' when the counterpart exists and
                ' '▲' when it is missing, with a counter for each.
                If System.IO.File.Exists(wBackUpFile) Then
                    wWkStr = "○," & wNowFolder & "," & wOldFile _
                        & "," & wNewExt
                    wOutCnt = wOutCnt + 1
                Else
                    wWkStr = "▲," & wNowFolder & "," & wOldFile _
                        & "," & wNewExt _
                        & ",  左記ファイルが、変換先フォルダに存在しない。"
                    wErrCnt = wErrCnt + 1
                End If
                ' Each line is a separate append through AppendLogLine, with its own retry loop.
                AppendLogLine(wLogFile, wWkStr, True, False, "shift_jis")
            End If
        Next

        ' The summary goes to the same log: an error block with the count when anything was
        ' missing, otherwise a success line.
        If wErrCnt > 0 Then
            wWkStr = "【【 比較結果 エラー  】】" _
                    & vbCrLf _
                    & vbCrLf _
                    & "変換先に存在しないファイルがあります。" _
                    & vbCrLf _
                    & vbCrLf _
                    & "エラー件数=" & wErrCnt _
                    & vbCrLf _
                    & vbCrLf _
                    & "注）ログファイル  ▲   で指定。"
        Else
            wWkStr = "＜ 比較結果成功 ！ ＞" _
                        & vbCrLf _
                        & vbCrLf _
                        & "変換元と、変換先のファイルは一致しています。"
        End If

        AppendLogLine(wLogFile, wWkStr, True, False, "shift_jis")

        pLabBar.Text = "ファイル終了"
        pLabBar.Refresh()

        ' Returns the number of files listed, not the number compared.
        Return wImgCnt

    End Function


#Region "#aut_Folder"

    ''' <summary>
    ''' データフォルダを取得する（起動フォルダを優先）
    ''' </summary>
    Public Function GetDataFolder(ByVal pMasterFolder As String, Optional ByVal pBackUpFolder As String = "\At") As String

        ' Prefers the startup folder when it is writable and not under Program Files; otherwise
        ' searches the per-user locations through FindDataFolder.
        Dim wDir_Path As String = GetStartupDataFolder()
        If wDir_Path.Trim <> "" Then
            Return wDir_Path
        End If

        wDir_Path = FindDataFolder(pMasterFolder, pBackUpFolder)
        Return wDir_Path
    End Function

    ''' <summary>
    ''' 書込み可能なデータフォルダを順に調査する
    ''' </summary>
    ''' <param name="pMasterFolder">フォルダ名</param>
    ''' <param name="pBackUpFolder">上位フォルダ名</param>
    Public Function FindDataFolder(ByVal pMasterFolder As String, Optional ByVal pBackUpFolder As String = "\At") As String

        Dim wDir_Path As String = ""

        ' Order: roaming AppData, local AppData, a folder under c:\AppData, then Documents. Each
        ' candidate is created if needed and must pass the write probe; '' when none does.
        wDir_Path = GetAppDataFolder(pMasterFolder, pBackUpFolder)
        If wDir_Path <> "" Then
            Return wDir_Path
        End If

        wDir_Path = GetLocalAppDataFolder(pMasterFolder, pBackUpFolder)
        If wDir_Path <> "" Then
            Return wDir_Path
        End If

        wDir_Path = GetFallbackDataFolder(pMasterFolder, pBackUpFolder)
        If wDir_Path <> "" Then
            Return wDir_Path
        End If

        wDir_Path = GetPersonalDataFolder(pMasterFolder, pBackUpFolder)
        If wDir_Path <> "" Then
            Return wDir_Path
        End If

        Return ""
    End Function

    ''' <summary>
    ''' 起動フォルダが書込み可能なら返す
    ''' </summary>
    Public Function GetStartupDataFolder() As String

        Dim wWork As String
        Dim wDir_Path As String

        wWork = System.Windows.Forms.Application.StartupPath
        ' A startup path containing 'PROGRAM FILES', in any case, is rejected without testing.
        If wWork.ToUpper.IndexOf("PROGRAM FILES") >= 0 Then
            Return ""
        End If

        Try
            System.IO.Directory.CreateDirectory(wWork)
            ' Only a probe result of 0 makes the startup folder acceptable.
            If TestFolderWritable(wWork) = 0 Then
                wDir_Path = wWork
            Else
                wDir_Path = ""
            End If

        Catch ex As Exception
            wDir_Path = ""
        End Try

        Return wDir_Path
    End Function

    ''' <summary>
    ''' AppData のフォルダを指定する。
    ''' </summary>
    Public Function GetAppDataFolder(ByVal pMasterFolder As String, Optional ByVal pBackUpFolder As String = "\At") As String
        Dim wDir_Path As String

        ' With the default '\At' this builds '<AppData>\\At\<name>'; NormalizePath collapses the
        ' doubled backslash.
        wDir_Path = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) _
                & "\" & pBackUpFolder & "\" & pMasterFolder.Trim
        wDir_Path = NormalizePath(wDir_Path)

        Try
            ' Creating the folder first lets the write probe succeed on a first run, before the
            ' folder exists.
            System.IO.Directory.CreateDirectory(wDir_Path)
            If TestFolderWritable(wDir_Path) = 0 Then
                Return wDir_Path
            Else
                Return ""
            End If
        Catch ex As Exception
            wDir_Path = ""
        End Try

        Return wDir_Path
    End Function

    ''' <summary>
    ''' Local Application Data のフォルダを指定する。
    ''' </summary>
    Public Function GetLocalAppDataFolder(ByVal pMasterFolder As String, Optional ByVal pBackUpFolder As String = "\At") As String
        Dim wDir_Path As String
        ' Same layout as GetAppDataFolder, under the local (non-roaming) application data folder.
        Dim wWork As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) _
                & "\" & pBackUpFolder & "\" & pMasterFolder.Trim
        wWork = NormalizePath(wWork)
        Try
            System.IO.Directory.CreateDirectory(wWork)
            If TestFolderWritable(wWork) = 0 Then
                wDir_Path = wWork
            Else
                wDir_Path = ""
            End If
        Catch ex As Exception
            wDir_Path = ""
        End Try

        Return wDir_Path
    End Function

    ''' <summary>
    ''' My Documents のフォルダを指定する。
    ''' </summary>
    Public Function GetPersonalDataFolder(ByVal pMasterFolder As String, Optional ByVal pBackUpFolder As String = "\At") As String
        Dim wDir_Path As String
        Dim wMyDocument As String
        wMyDocument = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        ' No separator is inserted before pBackUpFolder, or before pMasterFolder when
        ' pBackUpFolder is blank, so those values must begin with '\', as the default '\At' does.
        If pBackUpFolder = "" Then
            wMyDocument = wMyDocument & pMasterFolder.Trim
        Else
            wMyDocument = wMyDocument & pBackUpFolder & "\" & pMasterFolder.Trim
        End If

        Try
            System.IO.Directory.CreateDirectory(wMyDocument)
            If TestFolderWritable(wMyDocument) = 0 Then
                wDir_Path = wMyDocument
            Else
                wDir_Path = ""
            End If
        Catch ex As Exception
            wDir_Path = ""

        End Try

        Return wDir_Path
    End Function

    ''' <summary>
    ''' c:\AppData のフォルダを指定する。
    ''' </summary>
    Public Function GetFallbackDataFolder(ByVal pMasterFolder As String, Optional ByVal pBackUpFolder As String = "\At") As String
        Dim wDir_Path As String
        ' The base already ends in '\', so the default '\At' produces a doubled separator here,
        ' and no NormalizePath is applied.
        Dim wMyDocument As String = "c:\AppData\"

        If pBackUpFolder = "" Then
            wMyDocument = wMyDocument & pMasterFolder.Trim
        Else
            wMyDocument = wMyDocument & pBackUpFolder & "\" & pMasterFolder.Trim
        End If

        Try
            System.IO.Directory.CreateDirectory(wMyDocument)
            If TestFolderWritable(wMyDocument) = 0 Then
                wDir_Path = wMyDocument
            Else
                wDir_Path = ""
            End If
        Catch ex As Exception
            wDir_Path = ""

        End Try

        Return wDir_Path
    End Function


    ''' <summary>
    ''' My Documents 配下にフォルダを作成する。
    ''' </summary>
    Public Function CreateUserFolder(ByVal pMasterFolder As String, Optional pWorkFolder As String = "") As String
        Dim wDir_Path As String
        Dim wMyDocument As String
        wMyDocument = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        ' Creates Documents\pMasterFolder, or Documents\pMasterFolder\pWorkFolder. There is no
        ' write probe; '' means creation failed.
        If pWorkFolder.Trim = "" Then
            wMyDocument = wMyDocument & "\" & pMasterFolder.Trim
        Else
            wMyDocument = wMyDocument & "\" & pMasterFolder.Trim & "\" & pWorkFolder.Trim
        End If


        Try
            System.IO.Directory.CreateDirectory(wMyDocument)
            wDir_Path = wMyDocument

        Catch ex As Exception
            wDir_Path = ""
        End Try

        Return wDir_Path
    End Function

    ''' <summary>
    ''' デスクトップフォルダを返す
    ''' </summary>
    Public Function GetDesktopFolder() As String

        ' The same physical desktop directory that CreateShortcut uses for LocationDesktop.
        Return System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)

    End Function


    ''' <summary>
    ''' フォルダ下のファイルに タイムスタンプを設定する
    ''' </summary>
    ''' <param name="pFolder">対象フォルダ</param>
    ''' <param name="pExt">拡張子</param>
    ''' <param name="pLastWrite_Date">更新日時</param>
    ''' <param name="pCreation_Date">作成日時</param>
    ''' <param name="pLastAccess_Date">アクセス日時</param>
    ''' <param name="pLabBar">状態表示用ラベル</param>
    ''' <param name="pSubFolder">サブフォルダも対象とする</param>
    Public Function SetFileDates(ByVal pFolder As String,
                        ByVal pExt As String,
                        ByVal pLastWrite_Date As String,
                        ByVal pCreation_Date As String,
                        ByVal pLastAccess_Date As String,
                        ByRef pLabBar As Label,
                        Optional ByVal pSubFolder As Boolean = False) As Int32

        Dim wSubF As Boolean = pSubFolder
        Dim wIAD As Int32
        Dim wOAD As Int32
        Dim wCnt As Int32
        Dim wFiles() As String
        Dim wFilter As String = ""
        Dim wOldDir As String = ""
        Dim wWork As String = ""
        Dim wReadLastWrite_Date As System.DateTime
        Dim wReadCreation_Date As System.DateTime
        Dim wReadLastAccess_Date As System.DateTime

        ' Each date string is parsed with the current culture. An unparsable or blank one is set
        ' to Nothing (DateTime.MinValue) and is not applied.
        If System.DateTime.TryParse(pLastWrite_Date, wReadLastWrite_Date) Then
            wWork = wWork & "更新日時 =" & wReadLastWrite_Date.ToString & vbCrLf
        Else
            wReadLastWrite_Date = Nothing
        End If

        If System.DateTime.TryParse(pCreation_Date, wReadCreation_Date) Then
            wWork = wWork & "作成日時 =" & wReadCreation_Date.ToString & vbCrLf
        Else
            wReadCreation_Date = Nothing
        End If

        If System.DateTime.TryParse(pLastAccess_Date, wReadLastAccess_Date) Then
            wWork = wWork & "アクセス日時 =" & wReadLastAccess_Date.ToString & vbCrLf
        Else
            wReadLastAccess_Date = Nothing
        End If

        wIAD = 0
        wCnt = 0
        wOldDir = ""
        wOAD = 0
        wFilter = ""

        If Trim(pFolder) = "" Then
            MsgBox("変換対象フォルダを指定して下さい。",
            MsgBoxStyle.Critical)
            Return -1
        End If
        ' If no date parsed at all, the result is -1 without a prompt.
        If wWork = "" Then
            Return -1
        End If

        ' The confirmation lists only the dates that will be set; any answer but Yes returns -1.
        wCnt = MessageBox.Show("ファイル日付を一括変更しますか？" & vbCrLf _
                        & vbCrLf _
                            & wWork & vbCrLf,
                           "ファイル名 変換", MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button1)

        If wCnt <> DialogResult.Yes Then
            Return -1
        End If

        ' pExt is given without a dot, so 'jpg' gives '*.jpg'.
        If pExt = "" Then
            wFilter = "*.*"
        Else
            wFilter = "*." & pExt.Trim
        End If

        wOldDir = Trim(pFolder)

        If wSubF = True Then
            wFiles = System.IO.Directory.GetFiles(wOldDir, wFilter,
                                           System.IO.SearchOption.AllDirectories)
        Else
            wFiles = System.IO.Directory.GetFiles(wOldDir, wFilter,
                                                  System.IO.SearchOption.TopDirectoryOnly)
        End If
        wIAD = wFiles.Length

        For wOAD = 0 To wIAD - 1
            pLabBar.Text = "ファイル日付変更中。" & wFiles(wOAD)
            pLabBar.Refresh()
            If wOAD Mod 100 = 0 Then
                System.Windows.Forms.Application.DoEvents()
            End If

            ' Only parsed dates are applied. Exceptions from the setters are not caught and end
            ' the loop.
            If wReadLastWrite_Date <> Nothing Then
                System.IO.File.SetLastWriteTime(wFiles(wOAD), wReadLastWrite_Date)
            End If
            If wReadCreation_Date <> Nothing Then
                System.IO.File.SetCreationTime(wFiles(wOAD), wReadCreation_Date)
            End If
            If wReadLastAccess_Date <> Nothing Then
                System.IO.File.SetLastAccessTime(wFiles(wOAD), wReadLastAccess_Date)
            End If

        Next
        pLabBar.Text = "ファイル日付変更 終了。 件数= " & wIAD
        pLabBar.Refresh()

        Return wIAD

    End Function

    ''' <summary>
    ''' ファイル名の一括変換（連番）
    ''' </summary>
    ''' <param name="pFolder">対象フォルダ</param>
    ''' <param name="pExt">対象拡張子</param>
    ''' <param name="pAddName">新しいファイル名の先頭</param>
    ''' <param name="pNewExt">新しい拡張子</param>
    ''' <param name="pMakeNo">連番の桁数</param>
    ''' <param name="pLabBar">状態表示用ラベル</param>
    ''' <param name="pSubFolder">サブフォルダも対象とする</param>
    Public Function RenameFilesSequential(ByVal pFolder As String, ByVal pExt As String,
                        ByVal pAddName As String, ByVal pNewExt As String,
                        ByVal pMakeNo As Int32, ByRef pLabBar As Label,
                        Optional ByVal pSubFolder As Boolean = False
                        ) As Int32

        Dim wSubF As Boolean = pSubFolder
        Dim wIAD As Int32
        Dim wOAD As Int32
        Dim wAnswer As Int32

        Dim wFiles() As String
        Dim wFilter As String = ""
        Dim wOldDir As String = ""
        Dim wNewName As String = ""
        Dim wNewFolder As String = ""
        Dim wNewFile As String = ""
        Dim wNewExt As String

        pAddName = pAddName.Trim
        pNewExt = pNewExt.Trim
        ' With nothing to change, 0 is returned before any prompt.
        If pAddName = "" And pNewExt = "" Then
            Return 0
        End If

        wIAD = 0
        wOAD = 0
        wOldDir = ""
        wAnswer = 0
        wFilter = ""
        wNewName = ""
        wNewExt = ""
        wNewFolder = ""

        Dim wNameLen As Int32
        Dim wName As String = ""
        wNewFile = ""

        wNameLen = 1

        If Trim(pFolder) = "" Then
            MsgBox("変換対象フォルダを指定して下さい。",
            MsgBoxStyle.Critical)
            Return -1
        End If

        wAnswer = MessageBox.Show("ファイル名を一括変更しますか？" & vbCrLf _
                        & vbCrLf _
                        & vbCrLf,
                           "ファイル名 変換", MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button1)

        If wAnswer <> DialogResult.Yes Then
            Return -1
        End If

        If pExt = "" Then
            wFilter = "*.*"
        Else
            wFilter = "*." & pExt.Trim
        End If

        wOldDir = Trim(pFolder)

        If wSubF = True Then
            wFiles = System.IO.Directory.GetFiles(wOldDir, wFilter,
                                           System.IO.SearchOption.AllDirectories)
        Else
            wFiles = System.IO.Directory.GetFiles(wOldDir, wFilter,
                                                  System.IO.SearchOption.TopDirectoryOnly)
        End If

        ' Files are numbered in sorted path order.
        System.Array.Sort(wFiles)
        wIAD = wFiles.Length

        ' The digit width grows to fit the file count. Example: 125 files with pMakeNo 2 gives
        ' width 3, so numbers run from 001 to 125.
        wNameLen = Trim(Str(wIAD)).Length
        If pMakeNo < wNameLen Then
            pMakeNo = wNameLen
        End If

        For wOAD = 0 To wIAD - 1
            pLabBar.Text = "ファイル名変更中。" & wFiles(wOAD)
            pLabBar.Refresh()
            If wOAD Mod 100 = 0 Then
                System.Windows.Forms.Application.DoEvents()
            End If
            wNewFolder = System.IO.Path.GetDirectoryName(wFiles(wOAD))
            wNewName = System.IO.Path.GetFileNameWithoutExtension(wFiles(wOAD))
            wNewExt = System.IO.Path.GetExtension(wFiles(wOAD))

            wName = Right("0000000" & Trim(Str(wOAD + 1)), pMakeNo)

            ' The number is used only together with pAddName; without it the name is kept and only
            ' the extension can change. Example: pAddName 'img', width 2, third file 'x.jpg'
            ' becomes 'img03.jpg'.
            If pAddName <> "" Then
                wNewName = pAddName & wName
            End If

            If pNewExt <> "" Then
                wNewExt = "." & pNewExt
            End If
            wNewFile = wNewFolder & "\" & wNewName & wNewExt
            ' File.Move throws when the new name already exists, and files renamed before that
            ' stay renamed.
            System.IO.File.Move(wFiles(wOAD), wNewFile)

        Next
        pLabBar.Text = "ファイル名変更 終了。 件数= " & wIAD
        pLabBar.Refresh()

        Return wIAD
    End Function

    ' ファイル名の一括変換（文字列の付加）
    '   pLeading  1=先頭  2=pInsertPoint の位置  3=末尾
    Public Function RenameFilesByPattern(ByVal pFolder As String, ByVal pNewExt As String,
                        ByVal pAddName As String, ByVal pLeading As Int32,
                        ByVal pInsertPoint As Int32, ByVal pRegName As String,
                        ByRef pLabBar As Label, Optional ByVal pSubFolder As Boolean = False) As Int32

        Dim wSubF As Boolean = pSubFolder
        Dim wIAD As Int32
        Dim wOAD As Int32
        Dim wAnswer As Int32

        Dim wFiles() As String
        Dim wFilter As String = ""
        Dim wOldDir As String = ""
        Dim wNewName As String = ""
        Dim wNewFolder As String = ""
        Dim wNewExt As String = ""
        Dim wName As String = ""

        pAddName = pAddName.Trim
        pRegName = pRegName.Trim
        ' pRegName is the new extension and pNewExt the filter extension. With no text to add and
        ' no new extension, 0 is returned.
        If pAddName = "" And pRegName = "" Then
            Return 0
        End If

        wIAD = 0
        wAnswer = 0
        wOldDir = ""
        wOAD = 0
        wFilter = ""
        wNewFolder = ""
        wNewName = ""
        wNewExt = ""

        If Trim(pFolder) = "" Then
            MsgBox("変換対象フォルダを指定して下さい。",
            MsgBoxStyle.Critical)
            Return -1
        End If

        wAnswer = MessageBox.Show("ファイル名を一括変更しますか？" & vbCrLf _
                        & vbCrLf _
                        & vbCrLf,
                           "ファイル名 変換", MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button1)

        If wAnswer <> DialogResult.Yes Then
            Return -1
        End If

        pRegName = pRegName.Trim

        ' pNewExt selects which files are processed and is given without a dot.
        If pNewExt = "" Then
            wFilter = "*.*"
        Else
            wFilter = "*." & pNewExt.Trim
        End If

        wOldDir = Trim(pFolder)

        If wSubF = True Then
            wFiles = System.IO.Directory.GetFiles(wOldDir, wFilter,
                                           System.IO.SearchOption.AllDirectories)
        Else
            wFiles = System.IO.Directory.GetFiles(wOldDir, wFilter,
                                                  System.IO.SearchOption.TopDirectoryOnly)
        End If

        System.Array.Sort(wFiles)
        wIAD = wFiles.Length

        For wOAD = 0 To wIAD - 1
            pLabBar.Text = "ファイル名変更中。" & wFiles(wOAD)
            pLabBar.Refresh()
            If wOAD Mod 100 = 0 Then
                System.Windows.Forms.Application.DoEvents()
            End If

            wNewFolder = System.IO.Path.GetDirectoryName(wFiles(wOAD))
            wNewName = System.IO.Path.GetFileNameWithoutExtension(wFiles(wOAD))
            wNewExt = System.IO.Path.GetExtension(wFiles(wOAD))

            ' 1 prefixes, 3 appends, and 2 inserts before the pInsertPoint-th character (1-based).
            ' Example: 'abcdef' with 'XY' and pInsertPoint 3 gives 'abXYcdef'.
            Select Case pLeading
                Case 1
                    wName = pAddName & wNewName
                Case 2
                    wName = Helper.LeftChars(wNewName, pInsertPoint - 1) _
                            & pAddName _
                            & Helper.SafeMidLength(wNewName, pInsertPoint - 1, wNewName.Length - pInsertPoint + 1)
                Case 3
                    wName = wNewName & pAddName
            End Select
            If pRegName <> "" Then
                ' A non-blank pRegName replaces the extension; otherwise the original one is kept.
                wNewExt = "." & pRegName
            End If
            wName = wNewFolder & "\" & wName & wNewExt
            ' File.Move throws on an existing target name, and earlier renames remain.
            System.IO.File.Move(wFiles(wOAD), wName)
        Next
        pLabBar.Text = "ファイル名変更 終了。 件数= " & wIAD
        pLabBar.Refresh()

        Return wIAD
    End Function

    Public Function EnsureParentFolder(ByVal pFullPathName As String) As Int32
        ' フォルダが存在しなければ、作成する処理
        Try
            ' Creates the parent folder of a file path, doing nothing if it already exists. 1
            ' means success, -1 failure.
            Dim wFolder As String = System.IO.Path.GetDirectoryName(pFullPathName)
            System.IO.Directory.CreateDirectory(wFolder)
            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Function CanWriteFolder(ByVal pFullFolder As String) As Int32
        ' Same result codes as TestFolderWritable: 0 writable, 99999 missing folder, otherwise an
        ' error number.
        Return TestFolderWritable(pFullFolder)
    End Function

    Public Function TestFolderWritable(ByVal pFullFolder As String) As Int32
        ' 戻り値
        ' 0=書込み可  99999=フォルダなし  その他=エラー番号

        Dim wFi As Int32 = 0
        Dim wTest_File As String = ""

        ' A trailing '\' is ensured before the existence check. A missing folder returns 99999
        ' without any write attempt.
        pFullFolder = Helper.EnsureSuffix(pFullFolder, "\")
        If System.IO.Directory.Exists(pFullFolder) Then

        Else
            Return 99999
        End If

        ' The probe path gains an extra '\', which NormalizeBackslashes collapses.
        wTest_File = NormalizeBackslashes(pFullFolder & "\" & "__Fs.xxx")

        ' VB error trapping: any failure jumps to the label and Err.Number is returned, so only 0
        ' means writable.
        On Error GoTo atFileProtect_check_Err

        wFi = FreeFile()

        ' Append mode creates the probe file if it is absent. Kill deletes it afterwards, so an
        ' existing file with that name is also removed.
        FileOpen(wFi, wTest_File, OpenMode.Append, , OpenShare.Default)
        PrintLine(wFi, "Fs System File Write Test")
        FileClose(wFi)
        Kill(wTest_File)

        Return 0

atFileProtect_check_Err:

        Return Err.Number

    End Function

    Public Function CanWriteFile(ByVal pFullFile As String) As Int32
        Return TestFileWritable(pFullFile)
    End Function

    Public Function TestFileWritable(ByVal pFullFile As String) As Int32
        ' 戻り値
        ' 0=書込み可  その他=エラー番号

        Dim wFi As Int32 = 0
        Dim wFolder As String = ""
        Dim wTest_File As String = ""

        ' Probes the file's folder, not the file itself. A missing folder makes FileOpen fail and
        ' returns a nonzero error number, which EnsureWritableFile takes as its cue to create the
        ' folder.
        wFolder = System.IO.Path.GetDirectoryName(pFullFile)
        wTest_File = wFolder & "\" & "__Fs.xxx"

        On Error GoTo atFileProtect_check_Err

        wFi = FreeFile()
        FileOpen(wFi, wTest_File, OpenMode.Append, , OpenShare.Default)
        PrintLine(wFi, "Fs System File Write Test")
        FileClose(wFi)
        Kill(wTest_File)

        Return 0


atFileProtect_check_Err:

        Return Err.Number

    End Function

#End Region

#Region "FileWrite Test"

    ' ファイルの書込み先を確認する（フォルダが無ければ作成）
    ' 戻り値 1=書込み可  0=書込み不可
    Public Function EnsureWritableFile(ByVal pFullPath As String, ByVal pViewErr As Boolean) As Int32
        Dim wFlag As Int32
        Dim wRetFlag As Int32 = 0

        ' First probe; on failure the parent folder is created and the probe repeated. Returns 1
        ' when writable and 0 when not, with an optional message box.
        wFlag = TestFileWritable(pFullPath)
        If wFlag = 0 Then
            wRetFlag = 1
        Else
            Dim wFolder As String = System.IO.Path.GetDirectoryName(pFullPath)
            System.IO.Directory.CreateDirectory(wFolder)
            wFlag = TestFileWritable(pFullPath)
            If wFlag = 0 Then
                wRetFlag = 1
            Else
                If pViewErr Then
                    MessageBox.Show("指定されたファイルを書き込みできません。", "",
                              MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                wRetFlag = 0
            End If
        End If

        Return wRetFlag
    End Function
#End Region

#Region "ファイルコピー処理"

    ''' <summary>
    ''' フォルダのバックアップコピー
    ''' フォルダが存在しない場合、作成する。
    ''' </summary>
    ''' <param name="pFrFolder">コピー元</param>
    ''' <param name="pToFolder">コピー先</param>
    ''' <param name="pCreateMode">True ;既存ファイルも上書き  False ;既存ファイルはコピーしない</param>
    ''' <param name="pLabBar">状態表示用ラベル</param>
    Public Function BackupFolder(ByVal pFrFolder As String, ByVal pToFolder As String,
        Optional ByVal pCreateMode As Boolean = False, Optional ByRef pLabBar As Label = Nothing) As Int32
        Dim wSourceFiles() As String
        Dim wSourceFolder As String
        Dim wDestinationFolder As String
        Dim wBackUpFile As String
        Dim wSourceFolderDir As String
        Dim wSourceFolderFile As String
        Dim wSourceFolderExt As String

        wSourceFolder = pFrFolder
        wBackUpFile = pToFolder

        wSourceFolderDir = ""
        wSourceFolderFile = ""
        wSourceFolderExt = ""

        wSourceFiles = New String() {}

        Try
            ' All files below pFrFolder are listed first; a listing failure returns -1 before
            ' anything is copied.
            wSourceFiles = System.IO.Directory.GetFiles(wSourceFolder, "*.*",
          System.IO.SearchOption.AllDirectories)
        Catch ex As Exception
            MsgBox("イメージファイルのコピーに失敗しました。 on atFolderCopy" & vbCrLf _
                    & ex.Message)
            Return -1
        End Try

        For wLoop As Int32 = 0 To wSourceFiles.Length - 1
            wSourceFolderDir = System.IO.Path.GetDirectoryName(wSourceFiles(wLoop))
            wSourceFolderFile = System.IO.Path.GetFileNameWithoutExtension(wSourceFiles(wLoop))
            wSourceFolderExt = System.IO.Path.GetExtension(wSourceFiles(wLoop))

            ' The target folder is pToFolder plus the file's folder with pFrFolder removed.
            ' Example: 'C:\src' to 'D:\bk' with file 'C:\src\a\b.txt' gives 'D:\bk\a\' once
            ' NormalizePath collapses the doubled separators, and the target file 'D:\bk\a\b.txt'.
            wBackUpFile = NormalizePath(pToFolder & "\" _
            & Helper.TrimPrefix(wSourceFolderDir & "\", pFrFolder) & "\")

            System.IO.Directory.CreateDirectory(wBackUpFile)

            wDestinationFolder = NormalizePath(wBackUpFile & "\" _
                                        & wSourceFolderFile _
                                        & wSourceFolderExt)
            Try
                Helper.SetLabelText("BkUp " & wLoop & "：" & wDestinationFolder,
                        pLabBar)
                ' pCreateMode True overwrites. False copies only missing targets, so an existing
                ' backup file stays even if its source changed.
                If pCreateMode Then
                    System.IO.File.Copy(wSourceFiles(wLoop), wDestinationFolder, True)
                Else
                    If System.IO.File.Exists(wDestinationFolder) = False Then
                        System.IO.File.Copy(wSourceFiles(wLoop), wDestinationFolder, True)
                    End If
                End If
            Catch ex As Exception
                MsgBox("イメージファイルのコピーに失敗しました。 on atFolderCopy" & vbCrLf _
                   & wSourceFiles(wLoop) & vbCrLf _
                    & ex.Message)
                ' The first copy failure stops with -1; files copied before it remain.
                Return -1
            End Try
        Next wLoop
        Return 1
    End Function


#End Region

#Region "インストール情報の登録"

    ' レジストリにインストールフォルダ・データフォルダ・登録日を書き込む
    Private Function RegisterInstallInfo(ByVal pWorkFolder As String, Optional ByVal pFlag As String = "") As Int32

        ' A blank flag uses the assembly name, giving one key per program under RegistryRoot.
        If pFlag.Trim = "" Then
            pFlag = My.Application.Info.AssemblyName
        End If
        Dim wRegKey As String = RegistryRoot & pFlag
        Dim wRet As Int32 = 0

        ' Writes the install folder, then the data folder, then the date value from
        ' Helper.TodayAsInt. The first failure returns -1 and skips the remaining writes.
        wRet = SetRegistryValue(wRegKey, RegInstallFolderName, Application.StartupPath)

        If wRet < 0 Then
            Return -1
        End If

        wRet = SetRegistryValue(wRegKey, RegDataFolderName, pWorkFolder)
        If wRet < 0 Then
            Return -1
        End If

        wRet = SetRegistryValue(wRegKey, RegInstallDateName, Helper.TodayAsInt().ToString)

        ' 1 when all three writes succeeded.
        Return wRet

    End Function

    Private Function SetRegistryValue(ByVal pKey As String, ByVal pName As String, ByVal pValue As Object) As Int32

        Try
            Dim wKey As Microsoft.Win32.RegistryKey
            ' CreateSubKey opens the key below HKEY_CURRENT_USER or creates it, so no earlier
            ' setup is needed. SetValue picks the registry value kind from the runtime type of
            ' pValue.
            wKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(pKey, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            wKey.SetValue(pName, pValue)
            wKey.Close()
        Catch ex As Exception
            ' Errors are shown and return -1; success returns 1.
            MsgBox("RegistrySet Error " + ex.Message)
            Return -1
        End Try

        Return 1
    End Function
#End Region

End Class
