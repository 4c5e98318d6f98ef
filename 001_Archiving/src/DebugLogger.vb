''' <summary>
''' Debug_Log機能
''' </summary>
Public Class DebugLogger


    'ランタイム定数
    Public Const VersionString As String = "1.0.0.0,   2014/11/15"
    '更新履歴
    ' : Ver 1.0.0.0   14/11/15    新規作成

    '書式定数
    Public Const LevelInfo As Integer = 0
    Public Const LevelWarning As Integer = 1
    Public Const LevelError As Integer = 2
    Public Const LevelCritical As Integer = 3
    ''' <summary>
    ''' Values 8 and 9 lie outside the four marked levels: an entry written at 8 gets the
    ''' "&gt;&gt;&gt; " mark and is never counted, and CloseAndOpen treats any level from 9 up as a
    ''' request to stop after writing.
    ''' </summary>
    Public Const LevelFlush As Integer = 8
    Public Const LevelExit As Integer = 9

    'クラス定数
    Protected Const DefaultBufferSize As Integer = 3000   'StringBuilder初期バッファー
    ''' <summary>
    ''' Character repeated across the 80-column rule that opens each block started by AppendTrace,
    ''' or by AppendTraceLine without keep.
    ''' </summary>
    Protected Const Separator As String = "~"


    'ランタイム変数
    Protected Timer As New Stopwatch
    Protected LoggingEnabled As Boolean = True
    ''' <summary>
    ''' Entries whose level is below this are left out of the file by FormatEntry and
    ''' AppendLevelEntry; constructors set it before Initialize runs, and MinLevel can change it
    ''' later.
    ''' </summary>
    Protected ThresholdLevel As Integer = 0
    ''' <summary>
    ''' Level of the latest FormatEntry call; Append, AppendLine and AppendRule are skipped while it
    ''' is below ThresholdLevel, so free text after a filtered entry is filtered with it. It starts
    ''' at 0, so with a threshold of 2 from a constructor, the rule and environment lines of the
    ''' start-up header are dropped.
    ''' </summary>
    Protected CurrentLevel As Integer = 0
    ''' <summary>
    ''' Default path next to the executable; constructors that get a non-blank name replace it with
    ''' the ToTextPath form.
    ''' </summary>
    Protected LogFile As String = Application.StartupPath & "\SysLog.txt"
    ''' <summary>
    ''' Number of numbered backups RotateFiles keeps; it is read only during Initialize, so only the
    ''' four-argument constructor changes rotation, and setting MaxGenerations later does not affect
    ''' it.
    ''' </summary>
    Protected GenerationCount As Integer = 20       '世代数
    ''' <summary>
    ''' Stopwatch milliseconds at the end of Initialize; the total column is measured from here.
    ''' </summary>
    Protected StartTicks As Long = 0           '起動からの業務開始時間
    ''' <summary>
    ''' Stopwatch milliseconds of the previous timed entry, where each lap starts. FormatEntry
    ''' updates it even for entries the threshold filters out, so the next written lap counts only
    ''' from the filtered one.
    ''' </summary>
    Protected LastElapsed As Long = 0           '前回記録時間

    ''' <summary>
    ''' Pending ordinary entries; nothing reaches the file until WriteToFile runs on it, and
    ''' WriteToFile empties it only after a successful write.
    ''' </summary>
    Protected LogBuffer As Text.StringBuilder
    ''' <summary>
    ''' Separate block for trace text, replaced by AppendTrace and written out by WriteTraceFlush,
    ''' CloseAndOpen and PrependHeader.
    ''' </summary>
    Protected TraceBuffer As Text.StringBuilder

    ''' <summary>
    ''' Counts for levels 0 to 3. FormatEntry increments them before its threshold check, so entries
    ''' left out of the file still count, while AppendLevelEntry counts only entries that pass.
    ''' </summary>
    Protected LevelCounts() As Integer = New Integer() {0, 0, 0, 0}     '○・●・◆・★★の出力件数

    ''' <summary>
    ''' With no name or an empty one the default path is kept; otherwise the name is resolved to a
    ''' full path and given a .txt extension.
    ''' </summary>
    Public Sub New(Optional fileName As String = "")

        If fileName = "" Then
            LogFile = Application.StartupPath & "\SysLog.txt"
        Else
            LogFile = ToTextPath(fileName)
        End If

        LogBuffer = New Text.StringBuilder(DefaultBufferSize)
        TraceBuffer = New Text.StringBuilder(DefaultBufferSize)

        ' Initialize rotates old files and writes the start-up header, so the path, threshold and
        ' generation count must be final before this call.
        Initialize()

    End Sub
    Public Sub New(fileName As String, level As Integer)

        ' A blank or whitespace-only name keeps the default path; a negative level below keeps the
        ' default threshold of 0.
        If fileName.Trim <> "" Then LogFile = ToTextPath(fileName)
        LogBuffer = New Text.StringBuilder(DefaultBufferSize)
        TraceBuffer = New Text.StringBuilder(DefaultBufferSize)

        If level >= 0 Then ThresholdLevel = level

        Initialize()

    End Sub
    Public Sub New(fileName As String, level As Integer, bufferSize As Integer)

        If fileName.Trim <> "" Then LogFile = ToTextPath(fileName)

        ' Sizes at or below the default fall back to 3000; this is only the initial capacity,
        ' since StringBuilder grows as needed.
        If bufferSize > DefaultBufferSize Then
            LogBuffer = New Text.StringBuilder(bufferSize)
            TraceBuffer = New Text.StringBuilder(bufferSize)
        Else
            LogBuffer = New Text.StringBuilder(DefaultBufferSize)
            TraceBuffer = New Text.StringBuilder(DefaultBufferSize)
        End If

        If level >= 0 Then ThresholdLevel = level

        Initialize()

    End Sub
    Public Sub New(fileName As String, level As Integer, bufferSize As Integer, generations As Integer)

        If fileName.Trim <> "" Then LogFile = ToTextPath(fileName)

        If bufferSize > DefaultBufferSize Then
            LogBuffer = New Text.StringBuilder(bufferSize)
            TraceBuffer = New Text.StringBuilder(bufferSize)
        Else
            LogBuffer = New Text.StringBuilder(DefaultBufferSize)
            TraceBuffer = New Text.StringBuilder(DefaultBufferSize)
        End If

        If level >= 0 Then ThresholdLevel = level
        ' A count of 0 is stored here, but RotateFiles then returns at once, so the existing log
        ' is appended to instead of being rotated.
        If generations >= 0 Then GenerationCount = generations

        Initialize()

    End Sub


    ''' <summary>
    ''' 機能開始指定プロパティ　true：開始、false：停止
    ''' </summary>
    Public Property Enabled() As Boolean

        Get
            Return LoggingEnabled
        End Get
        Set(value As Boolean)
            LoggingEnabled = value
        End Set
    End Property
    ''' <summary>
    ''' デバッグレベルを指定する。
    ''' </summary>
    ''' <remarks>0,1,2を指定。0は全件出力。2はエラー重大のみ出力</remarks>
    Public Property MinLevel() As Integer

        Get
            Return ThresholdLevel
        End Get
        Set(value As Integer)
            ' Any integer is stored; a negative value lets every entry through, and a value above
            ' 3 leaves only levels such as LevelFlush.
            ThresholdLevel = value
        End Set
    End Property

    Public Property LogFilePath() As String

        Get
            Return LogFile
        End Get
        Set(value As String)
            ' The path is stored as given: it is not passed through ToTextPath, no directory is
            ' created and nothing is rotated; later writes append to it.
            LogFile = value
        End Set
    End Property

    ''' <summary>
    ''' 世代数
    ''' </summary>
    Public Property MaxGenerations() As Integer

        Get
            Return GenerationCount
        End Get
        Set(value As Integer)
            GenerationCount = value
        End Set
    End Property


    'public function
    ''' <summary>
    ''' 処理レベルごとの出力件数 
    ''' </summary>
    ''' <param name="level">0:○、1:●、2;◆、3:★★</param>
    Public Function GetCount(level As Integer) As Integer


        ' Out-of-range levels, including LevelFlush and LevelExit, return -1 because those entries
        ' are never counted.
        If level < 0 Or level > 3 Then Return -1

        Return LevelCounts(level)

    End Function

    ''' <summary>
    ''' データを記録する。
    ''' </summary>
    ''' <param name="level">出力レベル　0:正常･処理,1:軽度の注意,2:中度の警告,3:重度の警告</param>
    ''' <param name="title">処理名</param>
    ''' <param name="detail">処理内容</param>
    Public Sub Write(level As Integer, title As String, Optional detail As String = "")

        ' Only buffers the entry; it reaches the file at the next call that runs WriteToFile on
        ' LogBuffer, such as Flush or one of the flush variants.
        If LoggingEnabled = False Then Exit Sub
        FormatEntry(level, title, detail, LogBuffer)

    End Sub
    ''' <summary>
    ''' Same as the other overload, with the level last and defaulting to 0.
    ''' </summary>
    Public Sub Write(title As String, Optional detail As String = "", Optional level As Integer = 0)

        If LoggingEnabled = False Then Exit Sub
        FormatEntry(level, title, detail, LogBuffer)

    End Sub

    ''' <summary>
    ''' 文字列を記録する。
    ''' </summary>
    ''' <param name="text">出力文字列</param>
    ''' <remarks>メッセージを出力する。記録日時などは出力されない</remarks>
    Public Sub Append(text As String)

        If LoggingEnabled = False Then Exit Sub
        ' Skipped when the latest formatted entry fell below the threshold, so appended text
        ' follows the visibility of its entry.
        If CurrentLevel < ThresholdLevel Then Exit Sub

        AppendLine(text)

    End Sub
    Public Sub Append(ByRef level As Integer, text As String)

        If LoggingEnabled = False Then Exit Sub
        If CurrentLevel < ThresholdLevel Then Exit Sub

        ' AppendLevelEntry also checks the given level, so the text needs both the latest entry
        ' and its own level to pass.
        AppendLevelEntry(level, text)

    End Sub

    ''' <summary>
    ''' データを記録しする。ダンプ図なども。
    ''' </summary>
    ''' <param name="level">出力レベル　0:正常･処理,1:軽度の注意,2:中度の警告,3:重度の警告</param>
    ''' <param name="title">処理名</param>
    ''' <param name="detail">処理内容</param>
    Public Sub WriteImmediate(level As Integer, title As String, Optional detail As String = "")

        WriteSession(level, title, detail)

    End Sub
    Public Sub WriteSession(level As Integer, title As String, Optional detail As String = "")

        If LoggingEnabled = False Then Exit Sub

        ' Clearing first discards entries still buffered and unwritten, so only this entry is
        ' written here.
        ClearBuilder(LogBuffer)

        FormatEntry(level, title, detail, LogBuffer)

        WriteToFile(LogBuffer)


    End Sub

    ''' <summary>
    ''' 起動記録を追記します。
    ''' </summary>
    Public Sub WriteEnvironmentInfo(Optional note As String = "")

        Dim version As Version
        Dim updated As DateTime

        version = My.Application.Info.Version
        ' The relative file name is resolved against the current directory; when no such file
        ' exists there, GetLastWriteTime returns a fixed placeholder time instead of throwing.
        updated = IO.File.GetLastWriteTime(My.Application.Info.AssemblyName & ".exe")

        ' Both lines go through AppendLine, so they obey Enabled and the CurrentLevel check.
        AppendLine("凡例：○>正常 ●>注意 ◆>警告 ★★>重大  ")
        AppendLine(Application.StartupPath & "\" & My.Application.Info.AssemblyName & ".exe " & " Ver " _
            & version.Major & ". " & version.Minor & ". " & version.Build & ". " & version.Revision _
            & "   ExeUpdate= " & updated.ToString & "  " & note)

    End Sub

    ''' <summary>
    ''' 文字列を記録ファイルに追記する。
    ''' </summary>
    ''' <param name="text">処理内容</param>
    Public Sub WriteRule(text As String)

        If LoggingEnabled = False Then Exit Sub
        If CurrentLevel < ThresholdLevel Then Exit Sub

        ' AppendRule repeats the first character of text to 80 columns; any exception there is
        ' swallowed.
        AppendRule(text, LogBuffer)

    End Sub

    ''' <summary>
    ''' 記録ファイルにフラッシュする
    ''' </summary>
    Public Sub Flush()

        ' After a failed write the buffer keeps its content, so a later flush writes it again.
        WriteToFile(LogBuffer)

    End Sub

    ''' <summary>
    ''' 記録を破棄する。
    ''' </summary>
    Public Sub ClearBuffer()

        ClearBuilder(LogBuffer)

    End Sub

    ''' <summary>
    ''' Debug.logの先頭に書き込む
    ''' </summary>
    Public Sub WriteHeader(text As String)
        ' Flushes both buffers, then rewrites the whole file with the header and an asterisk rule
        ' ahead of its existing lines.
        PrependHeader(text)
    End Sub

    ''' <summary>
    ''' ファイルに記録する。
    ''' </summary>
    ''' <param name="level">出力レベル　0:正常･処理,1:軽度の注意,2:中度の警告,3:重度の警告</param>
    ''' <param name="title">処理名</param>
    ''' <param name="detail">処理内容</param>
    Public Sub WriteLevelFlushed(level As Integer, title As String, Optional detail As String = "")
        WriteAndFlush(level, title, detail)
    End Sub
    ''' <summary>
    ''' Alias of WriteAndFlush, as is WriteLevelFlushed.
    ''' </summary>
    Public Sub WriteLevelFlush(level As Integer, title As String, Optional detail As String = "")
        WriteAndFlush(level, title, detail)
    End Sub
    Public Sub WriteAndFlush(level As Integer, title As String, Optional detail As String = "")

        If LoggingEnabled = False Then Exit Sub

        FormatEntry(level, title, detail, LogBuffer)
        ' The whole buffer is written, so earlier buffered entries go out together with this one,
        ' in order.
        WriteToFile(LogBuffer)

    End Sub
    Public Sub WriteAndFlush(title As String, Optional detail As String = "", Optional level As Integer = 0)

        If LoggingEnabled = False Then Exit Sub

        FormatEntry(level, title, detail, LogBuffer)
        WriteToFile(LogBuffer)

    End Sub

    ''' <summary>
    ''' 単一文字記録
    ''' </summary>
    Public Sub AppendAndFlush(level As Integer, text As String)
        ' AppendLevelEntry enforces Enabled and the threshold, but the file is still opened for
        ' append afterwards; with nothing buffered it writes an empty string.
        AppendLevelEntry(level, text)
        WriteToFile(LogBuffer)
    End Sub
    Public Sub AppendAndFlush(text As String)
        AppendLine(text)
        WriteToFile(LogBuffer)
    End Sub
    Public Sub AppendFlushed(text As String)
        AppendAndFlush(text)
    End Sub

    ''' <summary>
    ''' 単一文字をファイルに出力
    ''' </summary>
    Public Sub WriteRuleAndFlush(text As String)

        If LoggingEnabled = False Then Exit Sub
        If CurrentLevel < ThresholdLevel Then Exit Sub

        AppendRule(text, LogBuffer)
        WriteToFile(LogBuffer)

    End Sub

    ''' <summary>
    ''' 最終的にファイルに出力する。
    ''' </summary>
    Public Sub CloseAndOpen(Optional level As Integer = -1, Optional message As String = "")

        ' The log buffer is written before the trace buffer, so pending entries come before the
        ' trace block in the file.
        WriteToFile(LogBuffer)
        WriteToFile(TraceBuffer)
        ' The message becomes the detail of an untitled entry at LevelFlush, which carries the >>>
        ' mark, is not counted, and sets CurrentLevel to 8.
        If message <> "" Then WriteAndFlush(LevelFlush, "", message)

        ' From LevelExit up the method stops here: the log is written but not opened.
        If level >= LevelExit Then Exit Sub

        ' These act only if a write above failed and left content behind: the log buffer is tried
        ' again and leftover trace text is dropped.
        If LogBuffer.ToString.Trim <> "" Then WriteToFile(LogBuffer)
        If TraceBuffer.ToString.Trim <> "" Then ClearBuilder(TraceBuffer)

        ' The log opens in the shell's default program when an entry at or above the given level
        ' was counted; level 2 with counts 5, 1, 0, 0 opens nothing, while 5, 1, 1, 0 opens it.
        ' The default -1 and levels 4 to 8 reach Case Else and always open it. Counts include
        ' threshold-filtered entries, so the file can open without showing them.
        Select Case level
            Case 0
                If LevelCounts(0) > 0 Or LevelCounts(1) > 0 Or LevelCounts(2) > 0 Or LevelCounts(3) > 0 Then Process.Start(LogFile)
            Case 1
                If LevelCounts(1) > 0 Or LevelCounts(2) > 0 Or LevelCounts(3) > 0 Then Process.Start(LogFile)
            Case 2
                If LevelCounts(2) > 0 Or LevelCounts(3) > 0 Then Process.Start(LogFile)
            Case 3
                If LevelCounts(3) > 0 Then Process.Start(LogFile)
            Case Else
                Process.Start(LogFile)
        End Select

    End Sub

    ''' <summary>
    ''' 文字列をStringBuilderに記録する。
    ''' </summary>
    Public Sub AppendTrace(ByRef text As String)

        ' Each call replaces the trace block and restarts it with a rule of ~; that rule goes
        ' through AppendRule, so the CurrentLevel check can drop it while the text below still
        ' goes in.
        ClearBuilder(TraceBuffer)
        AppendRule(Separator, TraceBuffer)

        If text.Trim <> "" Then
            ' text is ByRef, so the caller's variable also receives the added CRLF.
            If text.EndsWith(vbCrLf) = False Then text &= vbCrLf
            TraceBuffer.Append(text)
        End If

    End Sub
    Public Sub AppendTraceLine(ByRef text As String, Optional keep As Boolean = False)

        ' With keep set, the text is added to the current block, so several lines can be collected
        ' before one flush.
        If keep = False Then
            ClearBuilder(TraceBuffer)
            AppendRule(Separator, TraceBuffer)
        End If

        If text.Trim <> "" Then
            If text.EndsWith(vbCrLf) = False Then text &= vbCrLf
            TraceBuffer.Append(text)
        End If


    End Sub
    Public Sub WriteTraceFlush(title As String, Optional detail As String = "", Optional level As Integer = LevelCritical)

        ' The entry, critical by default, is placed after the collected trace text, and the whole
        ' block is then written and emptied.
        FormatEntry(level, title, detail, TraceBuffer)
        WriteToFile(TraceBuffer)

    End Sub
    Public Sub WriteTraceFlush(level As Integer, title As String, Optional detail As String = "")
        WriteTraceFlush(title, detail, level)
    End Sub

    'プロテクト関数
    ''' <summary>
    ''' 新規ファイルの生成時の処理
    ''' </summary>
    Protected Sub Initialize()

        Dim directory As String

        ' CreateDirectory does nothing when the folder already exists.
        directory = IO.Path.GetDirectoryName(LogFile)
        IO.Directory.CreateDirectory(directory)

        ' Rotation runs before the first write, so each instance starts a fresh file and the
        ' previous one becomes the _001 backup.
        RotateFiles(LogFile, GenerationCount)

        ClearBuilder(LogBuffer)
        ClearBuilder(TraceBuffer)
        ' The column header is appended directly, so unlike the rule and environment lines below
        ' it is never filtered by the threshold.
        LogBuffer.Append("記号     Lap       経過     タイトル    起動日時= " & Date.Now.ToString("yyyy/MM/dd HH:mm:ss") _
                   & "     Exe作成日時=" & IO.File.GetLastWriteTime(My.Application.Info.AssemblyName & ".exe").ToString & vbCrLf)
        AppendRule("*", LogBuffer)
        WriteEnvironmentInfo()
        WriteToFile(LogBuffer)

        ' The stopwatch starts after the header is written, and both marks get the same value, so
        ' the first entry's lap and total are equal.
        Timer.Start()
        LastElapsed = Timer.ElapsedMilliseconds
        StartTicks = LastElapsed

    End Sub

    ''' <summary>
    ''' 吐き出しファイル名が指定された場合、前後のstringを分離して処理する
    ''' </summary>
    ''' <param name="fileName">ファイル名</param>
    Protected Function ToTextPath(fileName As String) As String

        Dim directory, name As String

        ' Example: "logs\run.log" becomes the full path of logs under the current directory plus
        ' "\run.txt"; any extension is replaced by .txt.
        directory = IO.Path.GetDirectoryName(IO.Path.GetFullPath(fileName))
        name = IO.Path.GetFileNameWithoutExtension(fileName)

        Return directory & "\" & name & ".txt"

    End Function

    Protected Sub FormatEntry(ByRef level As Integer, title As String, detail As String, ByRef builder As Text.StringBuilder)

        If LoggingEnabled = False Then Exit Sub

        ' Set before the threshold test, so Append calls that follow a filtered entry are filtered
        ' too.
        CurrentLevel = level

        Dim elapsed As Integer = Timer.ElapsedMilliseconds
        Dim line, mark As String

        ' Only one trailing CRLF is removed, so a title ending in two keeps one.
        title = RemoveTrailing(title, vbCrLf)  'last vbcrlfの検索と削除

        mark = ""
        Select Case level
            Case 0
                mark = "○> "
                LevelCounts(0) += 1
            Case 1
                mark = "●> "
                LevelCounts(1) += 1
            Case 2
                mark = "◆> "
                LevelCounts(2) += 1
            Case 3
                mark = "★★> "
                LevelCounts(3) += 1
            Case Else
                mark = ">>> "
        End Select

        ' Example: elapsed 1500, LastElapsed 1200 and StartTicks 0 give the lap 300 right-aligned
        ' in 8 columns and the total 1500 in 12, since Right cuts the space-padded Str text to
        ' those widths.
        If level >= ThresholdLevel Then

            line = mark & Right("          " & Str(elapsed - LastElapsed), 8) & "/" & Right("          " & Str(elapsed - StartTicks), 12) _
                & " --- " & title & " --- " & Now.ToString("yyyy/MM/dd HH:mm:ss") & "    " & vbCrLf

            If detail.Trim = "" Then
                builder.Append(line)
            Else
                ' The detail starts on the next line and gets a closing CRLF so the next entry
                ' begins on a fresh line.
                If detail.EndsWith(vbCrLf) = False Then detail &= vbCrLf
                builder.Append(line & detail)
            End If

        End If

        LastElapsed = elapsed

    End Sub

    Protected Sub AppendLevelEntry(ByRef level As Integer, ByRef text As String)

        ' All errors in this method are swallowed, so a failed append loses the line without
        ' notice.
        Try
            If LoggingEnabled = False Then Exit Sub
            ' Unlike FormatEntry, an entry below the threshold returns here before it is counted
            ' or moves LastElapsed, and CurrentLevel is never updated by this method.
            If level < ThresholdLevel Then Exit Sub

            Dim elapsed As Integer = Timer.ElapsedMilliseconds
            Dim mark As String = ""

            Select Case level
                Case 0
                    mark = "○> "
                    LevelCounts(0) += 1
                Case 1
                    mark = "●> "
                    LevelCounts(1) += 1
                Case 2
                    mark = "◆> "
                    LevelCounts(2) += 1
                Case 3
                    mark = "★★> "
                    LevelCounts(3) += 1
                Case Else
                    mark = ">>> "
            End Select

            ' Same lap and total columns as FormatEntry, but the text follows directly, with no
            ' closing separator or timestamp.
            mark &= Right("          " & Str(elapsed - LastElapsed), 8) & "/" & Right("          " & Str(elapsed - StartTicks), 12) _
                & " --- "
            If text.EndsWith(vbCrLf) = False Then text &= vbCrLf

            LogBuffer.Append(mark & text)

            LastElapsed = elapsed

        Catch ex As Exception

        End Try

    End Sub
    Protected Sub AppendLine(ByRef text As String)

        Try
            If LoggingEnabled = False Then Exit Sub
            If CurrentLevel < ThresholdLevel Then Exit Sub

            If text.EndsWith(vbCrLf) = False Then text &= vbCrLf

            LogBuffer.Append(text)

        Catch ex As Exception

        End Try

    End Sub
    Protected Sub AppendRule(ByRef ruleChar As String, ByRef builder As Text.StringBuilder)

        Try
            If LoggingEnabled = False Then Exit Sub
            If CurrentLevel < ThresholdLevel Then Exit Sub

            Dim rule As String = ""
            ' PadRight takes a Char, so only the first character of ruleChar is repeated to fill
            ' 80 columns.
            rule = rule.PadRight(80, ruleChar) & vbCrLf

            builder.Append(rule)

        Catch ex As Exception

        End Try

    End Sub
    Protected Sub WriteToFile(ByRef builder As Text.StringBuilder)

        Try
            ' Opens in append mode with Shift_JIS encoding, creating the file when it does not
            ' exist.
            Using sw As New IO.StreamWriter(LogFile, True, Text.Encoding.GetEncoding("shift_jis"))

                sw.Write(builder.ToString)
                sw.Close()
                ' The builder is cleared only after the write succeeds; on failure the message box
                ' shows the path and error and the content stays buffered.
                ClearBuilder(builder)

            End Using

        Catch ex As Exception

            MsgBox("出力ファイルのオープンに失敗しました。 on ClsAtDebugLog._LogOutSjis" & vbCrLf _
                            & LogFile & vbCrLf & ex.Message)

        End Try

    End Sub
    Protected Sub ClearBuilder(ByRef builder As Text.StringBuilder)

        ' Setting Length to 0 empties the builder but keeps its capacity.
        builder.Length = 0

    End Sub

    ''' <summary>
    ''' 先頭に書き込む
    ''' </summary>
    Protected Sub PrependHeader(header As String)

        Dim directory, extension, tempFile, name As String

        WriteToFile(TraceBuffer)
        WriteToFile(LogBuffer)

        directory = IO.Path.GetDirectoryName(LogFile)
        name = IO.Path.GetFileNameWithoutExtension(LogFile)
        extension = IO.Path.GetExtension(LogFile)

        ' The old file is moved aside under the _tmp name with the same extension and read back
        ' below.
        tempFile = directory & "\" & name & "_tmp" & extension

        Dim line As String = ""
        ' This move runs before the Try, so an exception from it, such as when the file does not
        ' exist or the temporary name is taken, reaches the caller instead of the message box.
        IO.File.Move(LogFile, tempFile)

        Try

            Using sw As New IO.StreamWriter(LogFile, False, Text.Encoding.GetEncoding("shift_jis"))
                sw.Write(header & vbCrLf)
                sw.Write("********************************************************************************" & vbCrLf)

                Using sr As New IO.StreamReader(tempFile, Text.Encoding.GetEncoding("shift_jis"))
                    Do
                        line = sr.ReadLine
                        sw.Write(line & vbCrLf)
                    Loop Until line Is Nothing
                    sr.Close()

                End Using
                sw.Close()
            End Using

            ' The temporary copy is removed only after the rewrite succeeds; on failure it stays
            ' beside the new file.
            IO.File.Delete(tempFile)

        Catch ex As Exception

            MsgBox("出力ファイルのオープンに失敗しました。 on ClsAtDebugLog._LogOutSjis" & vbCrLf _
                            & LogFile & vbCrLf & ex.Message)

        End Try

    End Sub


    ''' <summary>
    ''' bakupファイルを作成する。
    ''' </summary>
    ''' <param name="filePath">debug.logを含めたファイル名</param>
    ''' <param name="generations">世代数</param>
    Protected Sub RotateFiles(filePath As String, generations As Integer)

        Dim directory, name, source, target, extension As String
        Dim i As Integer

        source = ""
        target = ""
        ' Counts outside 1 to 999 skip rotation, leaving the current file to be appended to.
        If generations > 999 Or generations < 1 Then Exit Sub

        directory = IO.Path.GetDirectoryName(filePath)
        name = IO.Path.GetFileNameWithoutExtension(filePath)
        extension = IO.Path.GetExtension(filePath)

        ' Removes backups numbered from generations + 20 down to generations, clearing files left
        ' by a larger count and freeing the top slot.
        For i = generations + 20 To generations Step -1
            target = directory & "\" & name & "_" & FormatIndex(i) & extension
            If IO.File.Exists(target) Then Kill(target)
        Next

        i = generations

        target = directory & "\" & name & "_" & FormatIndex(i) & extension
        If IO.File.Exists(target) Then Kill(target)

        ' Shifts each backup up one number, working downwards so every target is already free.
        ' Example with 3: _002 becomes _003, _001 becomes _002, then the live file becomes _001.
        For i = i - 1 To 1 Step -1
            source = directory & "\" & name & "_" & FormatIndex(i) & extension
            target = directory & "\" & name & "_" & FormatIndex(i + 1) & extension
            If IO.File.Exists(source) Then Rename(source, target)
        Next

        source = filePath
        target = directory & "\" & name & "_" & FormatIndex(1) & extension

        If IO.File.Exists(source) Then Rename(source, target)

    End Sub

    Protected Function FormatIndex(index As Integer) As String

        ' Right keeps the last three characters, so 7 gives 007 and 42 gives 042.
        Dim result As String = Right("000" & Trim(Str(index)), 3)

        Return result

    End Function


    ''' <summary>
    ''' last文字列を除去する
    ''' </summary>
    Private Function RemoveTrailing(text As String, suffix As String) As String

        ' Case is ignored, and the suffix is removed only when its last occurrence ends the text.
        Dim position As Integer = text.ToUpper.LastIndexOf(suffix.ToUpper)

        If position >= 0 AndAlso text.Length - position = suffix.Length Then
            Return TruncateAt(text, position)
        Else
            Return text
        End If

    End Function

    ''' <summary>
    ''' 指定場所まで削除する
    ''' </summary>
    Private Function TruncateAt(text As String, length As Integer) As String

        ' A negative length yields an empty string, and a length beyond the text returns it whole.
        If length < 0 Then Return ""
        If text.Length < length Then Return text
        Return text.Substring(0, length)

    End Function


End Class
