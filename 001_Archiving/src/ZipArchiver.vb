' Wraps the DotNetZip library to create, list, inspect and extract zip archives whose entry names
' are stored as Shift_JIS, and shows progress on optional WinForms bars and labels. Controls come
' in through the constructor or SetProgressControls and are kept in fields. CompressPath,
' CompressFiles and ExtractArchive attach Zip_SaveProgress or Zip_ExtractProgress only when a bar
' exists; those handlers scale byte counts and write to the labels. ExtractArchive,
' GetArchiveSummary and IsEncrypted build on ReadEntryList, which fills EntryInfo arrays. Failures
' return -1, and the message goes into cErrInf when the caller passed a non-Nothing object, or
' into a MessageBox otherwise.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Ionic.Zip
Imports Ionic.Zlib

Public Class ZipArchiver

    '****************************************************************************
    '   ZipArchiver
    '   DotNetZip を使用した圧縮／解凍処理
    '****************************************************************************

#Region " 変数/定数 "
    Public Const VER As String = "1.0.0.0,   2014/11/15"
    Public Const APP1 As String = "DotNetZip を使用。(Microsoft Public License)"
    Public Const APP2 As String = "Copyright (c) 2000,2001,2002,2003 ymnk, JCraft,Inc. All rights reserved."

    ''' <summary>
    ''' Set only by ReleaseControls. It gates nothing but the clearing of the control references
    ''' there, and no other method in this class reads it.
    ''' </summary>
    Protected _disposed As Boolean = False

    '全体(ファイル数)のプログレスバー
    Private prbTtl As ProgressBar = Nothing
    'ファイル毎(バイト数)のプログレスバー
    Private prbFile As ProgressBar = Nothing

    ''' <summary>
    ''' Divisor used by both progress handlers once a byte count reaches Integer.MaxValue, because
    ''' ProgressBar Maximum and Value are Integer. For example, an entry of 5,000,000,000 bytes with
    ''' 3,000,000,000 written shows as Value 300,000 of Maximum 500,000.
    ''' </summary>
    Private Const PB10000 As Long = 10000
    ''' <summary>
    ''' Last scaled maximum and value for the per-file bar. They are shared by the save and extract
    ''' handlers and rewritten on every byte event, so nothing carries over from one entry to the
    ''' next.
    ''' </summary>
    Private PB10000_Max As Long = 0
    Private PB10000_Num As Long = 0

    'ファイル名ラベル
    Private lblFile As Label = Nothing
    'ファイル数ラベル
    Private lblFNo As Label = Nothing
    'サイズラベル
    Private lblSizeNo As Label = Nothing

    '解凍済みファイル数
    Private m_ExrFN As Integer = 0
    '解凍対象ファイル数
    Private SwFi As Integer = 0

    Private Const BUF_SIZE As Integer = 65536

    '解凍イベント回数
    Private mExtC As Long = 0

    ''' <summary>
    ''' Per-call log. Every public operation that touches it clears it first. CompressFiles then
    ''' appends each added path, and the all-entries branch of ExtractArchive appends each extracted
    ''' entry name, one per line with three leading spaces. Callers read it through Log.
    ''' </summary>
    Private mLogMsg As New System.Text.StringBuilder(1024)
    Private mUtil As New AppUtilities
    ''' <summary>
    ''' Expands the source paths given to CompressFiles into FileEntry items, each carrying a
    ''' BaseFolder and a RelativePath.
    ''' </summary>
    Private mFileMgr As New FileManager

#End Region

#Region "初期処理"

    ''' <summary>
    ''' Leaves every control Nothing, so compression and extraction attach no progress handler until
    ''' SetProgressControls is called.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Stores the controls through SetProgressControls, which also empties the log. Only cA is
    ''' required; any of the others may be Nothing.
    ''' </summary>
    Public Sub New(ByRef cA As ProgressBar, _
                   Optional ByRef cD As ProgressBar = Nothing, _
                   Optional ByRef cE As Label = Nothing, _
                   Optional ByRef cF As Label = Nothing, _
                   Optional ByRef cG As Label = Nothing)

        SetProgressControls(cA, cD, cE, cF, cG)
    End Sub

    '============================================================================
    '
    '   説明    :    終了処理
    '   引数    :    なし
    '   注意事項:    なし
    '
    '============================================================================
    Public Overridable Sub ReleaseControls(Optional ByVal disposing As Boolean = False)
        ' Drops the references to the caller's controls, so the progress handlers skip every UI
        ' update afterwards. Any exception is swallowed, so this method does not throw.
        Try
            If Not Me._disposed Then
                Me.prbTtl = Nothing
                Me.prbFile = Nothing
                Me.lblFile = Nothing
                Me.lblFNo = Nothing
                Me.lblSizeNo = Nothing
            End If
            Me._disposed = True
        Catch ex As Exception

        End Try

    End Sub

    '============================================================================
    '
    '   説明    :    処理ログ
    '
    '============================================================================
    Public ReadOnly Property Log As String
        Get
            ' Returns only what the latest operation appended, since each operation clears the
            ' buffer at its start. After a failed call it shows whatever was logged before the
            ' failure.
            Return mLogMsg.ToString()
        End Get
    End Property

    '****************************************************************************
    '
    '   用途    :    Get DotNetZipのバージョン
    '
    '****************************************************************************
    Public Function GetLibraryVersion() As String

        ' Reports the version of the loaded DotNetZip assembly as text. No archive is opened.
        Return ZipFile.LibraryVersion.ToString()

    End Function

#End Region

#Region "共通処理"

    '============================================================================
    '
    '   説明    :    コントロール(プログレスバー、ラベル)の指定
    '   引数    :
    '       cA:プログレスバー(全体)
    '       cD:プログレスバー(ファイル毎)
    '       cE:ラベル(ファイル名)
    '       cF:ラベル(ファイル数)
    '       cG:ラベル(サイズ)
    '
    '============================================================================
    Public Sub SetProgressControls(ByRef cA As ProgressBar, _
                       Optional ByRef cD As ProgressBar = Nothing, _
                       Optional ByRef cE As Label = Nothing, _
                       Optional ByRef cF As Label = Nothing, _
                       Optional ByRef cG As Label = Nothing)

        ' Changing controls also empties the log, so Log no longer shows the previous operation.
        mLogMsg.Length = 0

        ' The references are kept exactly as passed. The handlers write to these controls without
        ' Invoke, on whatever thread runs Save or Extract.
        Me.prbTtl = cA
        Me.prbFile = cD
        Me.lblFile = cE
        Me.lblFNo = cF
        Me.lblSizeNo = cG

    End Sub

#End Region

#Region "圧縮"

    '============================================================================
    '
    '   説明    :   圧縮(ファイルまたはフォルダ)
    '   戻り値  :   1:正常  -1:エラー
    '
    '============================================================================
    Public Function CompressPath(ByVal sZip As String, _
                             ByVal sSrcF As String, _
                             Optional ByVal sPass As String = "", _
                             Optional ByVal cbComp As Boolean = True, _
                             Optional ByRef cErrInf As Object = Nothing, _
                             Optional sComment As String = "", _
                             Optional cbEncrypt As Boolean = True _
                               ) As Integer

        ' Starts as True so the Catch message has a value even when the failure happens before the
        ' existence check.
        Dim bFileFG As Boolean = True
        Dim sAdd As String

        Try

            mLogMsg.Length = 0

            '存在チェック
            If System.IO.File.Exists(sSrcF) = True Then
                bFileFG = True
            ElseIf System.IO.Directory.Exists(sSrcF) = True Then
                bFileFG = False
            Else
                ' A path that is neither a file nor a directory fails before any archive is
                ' created. It uses the same cErrInf-or-MessageBox report as the Catch block.
                sAdd = "指定されたパスは、ファイルでも、フォルダでもありません。" & vbCrLf & vbCrLf & "Path=" & sSrcF
                ' cErrInf is a ByRef Object. A caller that passes any non-Nothing value, such as
                ' an empty string, gets the message back in it. A caller that omits it gets a
                ' modal MessageBox instead.
                If IsNothing(cErrInf) = False Then
                    '呼び出し元エラー情報エリアへ代入
                    cErrInf = sAdd
                Else
                    MessageBox.Show(sAdd, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Return -1
            End If

            ' Entry names are written as Shift_JIS, the same encoding every reader in this class
            ' sets, so names written here read back unchanged in ReadEntryList and ExtractArchive.
            Using zp As ZipFile = New ZipFile(System.Text.Encoding.GetEncoding("shift_jis"))

                ' The save handler is attached only when at least one bar exists. If only labels
                ' were supplied, they are never updated during compression.
                If Not prbFile Is Nothing Or Not prbTtl Is Nothing Then
                    AddHandler zp.SaveProgress, AddressOf Zip_SaveProgress
                End If

                ' cbComp picks between maximum deflate and stored entries; no intermediate level
                ' is offered.
                If cbComp = True Then
                    zp.CompressionLevel = CompressionLevel.Level9
                Else
                    zp.CompressionLevel = CompressionLevel.None
                End If

                ' Zip64 extensions are written only when sizes or entry counts need them, so small
                ' archives keep the plain format.
                zp.UseZip64WhenSaving = Zip64Option.AsNecessary

                ' A file that cannot be read during Save is skipped instead of ending the whole
                ' archive. The method can therefore return 1 with fewer entries than the source
                ' had.
                zp.ZipErrorAction = ZipErrorAction.Skip

                zp.Comment = sComment

                ' AES-256 is chosen before the password is assigned. When cbEncrypt is False and a
                ' password is given, the library's own default algorithm is used.
                If cbEncrypt = True Then
                    zp.Encryption = EncryptionAlgorithm.WinZipAes256
                End If

                ' A password of only whitespace counts as none. A non-blank password is stored
                ' untrimmed.
                If sPass.Trim() <> "" Then
                    zp.Password = sPass
                End If

                ' AddFile with an empty archive folder puts the single file at the root.
                ' AddDirectory with an empty folder puts the directory's contents, not the
                ' directory itself, at the root.
                If bFileFG = True Then
                    '圧縮指定ファイル
                    Dim fi As New FileInfo(sSrcF)
                    Dim length As Long = fi.Length

                    ' -1 turns off parallel deflate for the entries added next, so each entry is
                    ' compressed on a single thread.
                    zp.ParallelDeflateThreshold = -1
                    zp.AddFile(sSrcF, "")
                Else
                    '圧縮指定フォルダ
                    zp.ParallelDeflateThreshold = -1
                    zp.AddDirectory(sSrcF, "")
                End If

                ' Save does the actual reading, compressing and writing. Every SaveProgress event
                ' fires during this call.
                zp.Save(sZip)

                ' Detaches the handler before the Using block disposes the ZipFile. If Save
                ' throws, this line is skipped and disposal still ends the ZipFile.
                If Not prbFile Is Nothing Or Not prbTtl Is Nothing Then
                    RemoveHandler zp.SaveProgress, AddressOf Zip_SaveProgress
                End If

            End Using

            Return 1

        Catch ex As Exception
            ' The message names the zip, the source and whether the source was treated as a file,
            ' followed by the exception text.
            sAdd = "Error On ClsDotNetZip.Compress  Zip=" & sZip & "  SrcF=" & sSrcF & _
                                     "  FileFG=" & CStr(bFileFG) & vbCrLf & ex.Message
            If IsNothing(cErrInf) = False Then
                '呼び出し元エラー情報エリアへ代入
                cErrInf = sAdd
            Else
                MessageBox.Show(sAdd, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Return -1
        End Try

    End Function

    '============================================================================
    '
    '   説明    :   圧縮(複数指定)
    '   引数    :
    '       sTF    :圧縮しない拡張子(カンマ区切り)
    '       sTkuC0 :除外指定(カンマ区切り)
    '   戻り値  :   追加したファイル数  -1:エラー
    '
    '============================================================================
    Public Function CompressFiles(ByVal sZip As String, _
                             ByVal sSrcF() As String, _
                             Optional ByVal sPass As String = "", _
                             Optional ByVal cbComp As Boolean = True, _
                             Optional ByRef cErrInf As Object = Nothing, _
                             Optional sComment As String = "", _
                             Optional cbEncrypt As Boolean = True, _
                             Optional ByRef lblStatus As Label = Nothing, _
                             Optional sTF As String = "", _
                             Optional sTkuC0 As String = "" _
                               ) As Integer

        Dim iAddCnt As Integer
        Dim bExists As Boolean
        Dim sFullPath As String
        Dim iStep As Integer
        ' Starts empty. GetFileList replaces its contents through ByRef.
        Dim fileList(-1) As FileManager.FileEntry
        Dim ArcCnt As Integer
        Dim sAdd As String
        Dim bFileFG As Boolean = True

        sFullPath = ""
        bExists = True
        ' iStep records how far the loop got. It appears as _Pt in the Catch message to show which
        ' step failed for sFullPath.
        iStep = 0
        iAddCnt = 0
        ArcCnt = 0

        Dim bStkuC0() As String
        Dim i As Integer
        Dim FileEnt As System.IO.FileInfo
        Dim length As Long
        Dim Fulext As String
        Dim Fuln As String
        Dim FulD As String

        Try

            mLogMsg.Length = 0

            ' sTF is lowered, stripped of spaces and wrapped in commas, so " JPG, Zip " becomes
            ' ",jpg,zip,". The IndexOf test below then matches only whole extensions, and "ip"
            ' does not hit "zip".
            sTF = sTF.Trim.ToLower
            sTF = sTF.Replace(" ", "")
            If sTF <> "" Then
                sTF = "," & sTF & ","
            End If

            ' A blank exclusion list passes Nothing to GetFileList. Otherwise the comma-split
            ' pieces are passed as they are, without trimming.
            If sTkuC0.Trim = "" Then
                bStkuC0 = Nothing
            Else
                bStkuC0 = Split(sTkuC0, ",")
            End If

            ' Everything after this works only from fileList, so any source that GetFileList
            ' leaves out never reaches the archive.
            ArcCnt = mFileMgr.GetFileList(sSrcF, fileList, "", bStkuC0, Nothing)

            Using zp As ZipFile = New ZipFile(System.Text.Encoding.GetEncoding("shift_jis"))
                If Not prbFile Is Nothing Or Not prbTtl Is Nothing Then
                    AddHandler zp.SaveProgress, AddressOf Zip_SaveProgress
                End If

                ' This level is only a starting value; the loop sets it again for every file
                ' before AddFile.
                If cbComp = True Then
                    zp.CompressionLevel = CompressionLevel.Level9
                Else
                    zp.CompressionLevel = CompressionLevel.None
                End If
                zp.ParallelDeflateThreshold = -1
                zp.UseZip64WhenSaving = Zip64Option.AsNecessary
                zp.ZipErrorAction = ZipErrorAction.Skip

                zp.Comment = sComment

                If cbEncrypt = True Then
                    zp.Encryption = EncryptionAlgorithm.WinZipAes256
                End If

                If sPass.Trim() <> "" Then
                    zp.Password = sPass
                End If

                iStep = 1
                iAddCnt = 0
                For i = 0 To fileList.Length - 1
                    ' Pumps the UI message queue once per list item, so the window repaints and
                    ' lblStatus changes show during long lists. Other UI events can also run at
                    ' this point.
                    Application.DoEvents()

                    ' Each path is rebuilt by joining BaseFolder and RelativePath with a
                    ' backslash.
                    sFullPath = fileList(i).BaseFolder & "\" & fileList(i).RelativePath
                    bExists = True
                    iStep = 2

                    ' Directories and vanished paths both end with bExists False and are skipped.
                    ' Folders reach the archive only through the folder parts of their files'
                    ' relative paths, so empty folders are not stored.
                    If System.IO.File.Exists(sFullPath) = True Then
                        bFileFG = True
                    ElseIf System.IO.Directory.Exists(sFullPath) = True Then
                        bFileFG = False
                        bExists = False
                    Else
                        bExists = False
                    End If
                    iStep = 3

                    If bExists = True Then

                        If bFileFG = True Then
                            '拡張子取得
                            Fulext = System.IO.Path.GetExtension(sFullPath)
                            Fulext = mUtil.TrimPrefix(Fulext, ".").ToLower
                            ' Listed extensions are stored without compression even when cbComp is
                            ' True, and a file with no extension never matches. The level is set
                            ' on the ZipFile right before AddFile, so the entry created next takes
                            ' that level.
                            If Not Fulext = "" And sTF.IndexOf("," & Fulext & ",") >= 0 Then
                                zp.CompressionLevel = CompressionLevel.None
                            ElseIf cbComp = True Then
                                zp.CompressionLevel = CompressionLevel.Level9
                            Else
                                zp.CompressionLevel = CompressionLevel.None
                            End If

                            iStep = 4
                            FileEnt = New FileInfo(sFullPath)
                            length = FileEnt.Length
                            FileEnt = Nothing

                            zp.ParallelDeflateThreshold = -1
                            iStep = 5

                            ' The folder part of the relative path becomes the entry's folder in
                            ' the archive. RelativePath "sub\a.txt" gives FulD "sub" and Fuln
                            ' "a.txt", so the entry is stored as sub/a.txt. A file directly under
                            ' the base folder gets an empty FulD and lands at the root.
                            FulD = System.IO.Path.GetDirectoryName(fileList(i).RelativePath)
                            Fuln = System.IO.Path.GetFileName(fileList(i).RelativePath)

                            ' The status counts list items, not added files. It shows, for
                            ' example, "3/120 F:a.txt" even when earlier items were skipped.
                            mUtil.SetLabelText((i + 1).ToString("#,0") & "/" & _
                                               fileList.Length.ToString("#,0") & " F:" & Fuln, lblStatus)
                            iStep = 6

                            ' AddFile only registers the entry; its bytes are read during Save. A
                            ' file that becomes unreadable after this point falls under the Skip
                            ' error action.
                            zp.AddFile(sFullPath, FulD)
                            ' The return value counts registered files. It can exceed the number
                            ' of entries actually written if Save skips any.
                            iAddCnt = iAddCnt + 1
                            iStep = 7
                            mLogMsg.Append("   " & sFullPath & vbCrLf)
                        End If
                    End If
                    iStep = 8
                Next
                iStep = 9
                ' Runs once, after the loop. All SaveProgress events and any skipped-file handling
                ' happen inside this call.
                zp.Save(sZip)
                ' The status label is cleared only on success. After an exception it keeps the
                ' text of the last file.
                mUtil.SetLabelText("", lblStatus)

                iStep = 8
                If Not prbFile Is Nothing Or Not prbTtl Is Nothing Then
                    RemoveHandler zp.SaveProgress, AddressOf Zip_SaveProgress
                End If

            End Using

            ' Returns the number of added files. 0 means success with an empty archive saved,
            ' which is distinct from -1.
            Return iAddCnt

        Catch ex As Exception
            ' The message carries iStep as _Pt and the last path, so a failure can be tied to one
            ' file and one step.
            sAdd = "Error On ClsDotNetZip.Compress 2  Zip=" & sZip & _
                                    "  SrcF=" & sSrcF(0) & "  _FullPath=" & sFullPath & _
                                    "  _Pt=" & CStr(iStep) & _
                                    "  FileFG=" & CStr(bFileFG) & vbCrLf & ex.Message

            If IsNothing(cErrInf) = False Then
                '呼び出し元エラー情報エリアへ代入
                cErrInf = sAdd
            Else
                MessageBox.Show(sAdd, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Return -1
        End Try

    End Function

    '============================================================================
    '
    '   説明    :    圧縮ファイルを展開する
    '   引数    :
    '       prm_sZip :圧縮されたzipファイル
    '       prm_sDstF:展開先フォルダ、またはフォルダ＋書庫内のファイル名
    '       prm_sPass:パスワード
    '   戻り値  :    書庫から出力したファイル数  -1:エラー
    '
    '============================================================================
    Public Function ExtractArchive(ByVal prm_sZip As String, _
                               ByVal prm_sDstF As String, _
                               Optional ByVal prm_sPass As String = "", _
                               Optional ByRef cErrInf As Object = Nothing _
                               ) As Integer

        Dim iCnt As Integer
        Dim options As ReadOptions = New ReadOptions
        Dim sMsg As String
        Dim sAdd As String = ""
        sMsg = ""
        Dim bFileFG As Boolean = False
        iCnt = 0

        Dim fi As System.IO.FileInfo
        Dim lSize As Long
        Dim Fulext, Fuln, FulD As String
        Dim entryList() As EntryInfo
        Dim dirList() As String
        Dim RetC As Integer
        Dim e As ZipEntry
        Dim ev As ZipEntry

        Try

            mLogMsg.Length = 0

            ' prm_sDstF is split up front for the single-entry case: "C:\out\doc.txt" gives FulD
            ' "C:\out", Fuln "doc" and Fulext ".txt".
            FulD = System.IO.Path.GetDirectoryName(prm_sDstF)
            Fuln = System.IO.Path.GetFileNameWithoutExtension(prm_sDstF)
            Fulext = System.IO.Path.GetExtension(prm_sDstF)

            ' An existing directory means "extract everything into it". Any other path, including
            ' a folder that does not exist yet, is read as a folder plus an entry name.
            If System.IO.Directory.Exists(prm_sDstF) Then
                bFileFG = False
            Else
                bFileFG = True
            End If

            ' FileInfo.Length throws for a missing zip, which lands in the Catch. An existing
            ' empty file is rejected here, before DotNetZip reads it.
            fi = New FileInfo(prm_sZip)
            lSize = fi.Length
            If lSize <= 0 Then
                sAdd = "ファイルサイズがゼロです。" & vbCrLf & "可能性）Web上に存在していない。 " & vbCrLf & "File=" & prm_sZip
                If IsNothing(cErrInf) = False Then
                    '呼び出し元エラー情報エリアへ代入
                    cErrInf = sAdd
                Else
                    MessageBox.Show(sAdd, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Return -1
            End If

            iCnt = 0
            ' The encoding must match the one used when writing; otherwise non-ASCII entry names
            ' decode differently and the single-entry lookup misses.
            options.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
            ' The library's status messages go to the console, not to mLogMsg.
            options.StatusMessageWriter = System.Console.Out

            Using zip1 As ZipFile = ZipFile.Read(prm_sZip, options)
                ' The total comes from a second read through ReadEntryList, which opens the same
                ' zip again and also clears mLogMsg. SwFi counts file entries only, not
                ' directories.
                If prbTtl IsNot Nothing Then
                    '書庫内のファイル数を取得
                    ReDim entryList(-1)
                    ReDim dirList(-1)
                    RetC = 0
                    RetC = ReadEntryList(prm_sZip, dirList, entryList, cErrInf, "", False)
                    '処理総数セット
                    SwFi = entryList.Length
                    m_ExrFN = 0
                End If

                If Not prbFile Is Nothing Or Not prbTtl Is Nothing Then
                    AddHandler zip1.ExtractProgress, AddressOf Zip_ExtractProgress
                End If

                ' A password of only whitespace is ignored, as in compression. Encrypted entries
                ' then fail in Extract and end in the Catch, whose message points to the password.
                If prm_sPass.Trim() <> "" Then
                    zip1.Password = prm_sPass
                End If

                ' Overwrite is set both here and on each Extract call, so existing files at the
                ' target are replaced without any prompt.
                zip1.ExtractExistingFile = ExtractExistingFileAction.OverwriteSilently

                If bFileFG = False Then
                    '全件解凍
                    For Each e In zip1
                        e.Extract(prm_sDstF, ExtractExistingFileAction.OverwriteSilently)
                        mLogMsg.Append("   " & e.FileName & vbCrLf)
                        iCnt += 1
                    Next
                Else
                    '指定ファイルのみ解凍
                    ev = zip1(Fuln & Fulext)
                    If ev Is Nothing Then
                        ' No extension is read as "no entry name given". For example, a new folder
                        ' path "C:\new" reaches this branch because it does not exist yet.
                        ' Otherwise the named entry is absent from the archive.
                        If Fulext.Trim() = "" Then
                            sMsg = sMsg & "★解凍ファイルが指定されていない。File= " & prm_sDstF & vbCrLf
                        Else
                            sMsg = sMsg & "★書庫内に指定された解凍ファイルが存在していない File=" & Fuln & Fulext & vbCrLf
                        End If
                        sMsg = sMsg & vbCrLf

                        If IsNothing(cErrInf) = False Then
                            cErrInf = sMsg
                        Else
                            MessageBox.Show(sMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                        Return -1
                    End If

                    ' The entry is written under FulD together with its own stored path, and
                    ' counts as one.
                    ev.Extract(FulD, ExtractExistingFileAction.OverwriteSilently)
                    iCnt += 1
                End If

                If Not prbFile Is Nothing Or Not prbTtl Is Nothing Then
                    RemoveHandler zip1.ExtractProgress, AddressOf Zip_ExtractProgress
                End If
            End Using

            ' Returns the number of entries extracted: every entry in the folder case, 1 in the
            ' single-entry case.
            Return iCnt

        Catch ex As Exception
            ' The message adds a hint that a wrong or missing password is a likely cause, followed
            ' by both paths and the branch taken.
            sAdd = "Error On ClsDotNetZip.DeCompress " & _
                                                vbCrLf & vbCrLf & ex.Message & _
                                                vbCrLf & "可能性）パスワードが一致しない。指定されていない。 " & _
                                                  "Zip=" & prm_sZip & vbCrLf & _
                                                  " DstF=" & prm_sDstF & vbCrLf & _
                                                  " FileFG=" & CStr(bFileFG) & vbCrLf

            If IsNothing(cErrInf) = False Then
                '呼び出し元エラー情報エリアへ代入
                cErrInf = sAdd
            Else
                MessageBox.Show(sAdd, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Return -1
        End Try

    End Function

    '============================================================================
    '
    '   説明    :    圧縮ファイルを展開する（状態ラベル付き）
    '   引数    :
    '       prm_sZip   :圧縮されたzipファイル
    '       prm_sDstF  :展開先フォルダ、またはフォルダ＋書庫内のファイル名
    '       prm_sPass  :パスワード
    '       cbFlagA/B  :呼び出し元の指定（展開には使わない）
    '       cErrInf    :エラー情報（Nothing の時はメッセージ表示）
    '       lblStatus  :状態ラベル（Nothing 可）
    '       cbEncrypt  :True=AES256 の書庫（CompressFiles の cbEncrypt と同じ）。DotNetZip は
    '                   エントリ毎の暗号方式（ZipCrypto/AES）を書庫から読むので、同じ展開処理で復号する
    '   戻り値  :    書庫から出力したファイル数  -1:エラー
    '
    '============================================================================
    Public Function ExtractArchive(ByVal prm_sZip As String, ByVal prm_sDstF As String, ByVal prm_sPass As String, _
                                   ByVal cbFlagA As Boolean, ByVal cbFlagB As Boolean, ByRef cErrInf As Object, _
                                   ByRef lblStatus As Label, ByVal cbEncrypt As Boolean) As Integer
        Dim iCnt As Integer
        ' The label shows the zip name for the whole call and is cleared afterwards. The inner
        ' overload catches its own exceptions, so the clearing line is reached whether extraction
        ' succeeds or fails.
        mUtil.SetLabelText("解凍中 F:" & System.IO.Path.GetFileName(prm_sZip), lblStatus)
        iCnt = ExtractArchive(prm_sZip, prm_sDstF, prm_sPass, cErrInf)
        mUtil.SetLabelText("", lblStatus)
        Return iCnt
    End Function

#End Region

#Region "ファイルエントリー+フォルダエントリーを渡す"

    '============================================================================
    '
    '   説明    :    圧縮ファイルの一覧を文字列で取得する
    '   引数    :
    '       prm_sZip  :圧縮されたzipファイル
    '       sDirs     :フォルダ一覧(改行区切り)
    '       sFiles    :ファイル一覧(カンマ区切り、改行区切り)
    '   戻り値  :    取得したエントリ数  -1:エラー
    '
    '============================================================================
    Public Function GetArchiveSummary(ByVal prm_sZip As String, _
                                ByRef sDirs As String, _
                                ByRef sFiles As String, _
                                Optional ByRef cErrInf As Object = Nothing, _
                                Optional ByRef sComment As String = "" _
                                ) As Integer

        ' Empty arrays are passed so that ReadEntryList's ReDim Preserve starts from zero
        ' elements.
        Dim entryList(-1) As EntryInfo
        Dim dirList(-1) As String
        Dim iRet As Integer = 0

        mLogMsg.Length = 0
        ' Both outputs are emptied before reading, so on -1 the caller gets empty strings.
        sDirs = ""
        sFiles = ""
        iRet = ReadEntryList(prm_sZip, dirList, entryList, cErrInf, sComment, False)
        If iRet < 0 Then
            Return iRet  'エラー時[-1]
        End If

        Dim i As Integer
        Dim j As Integer

        ' One directory entry name per line, each ending in CRLF.
        For i = 0 To dirList.Length - 1
            sDirs = sDirs & dirList(i) & vbCrLf
        Next

        ' Each file becomes one CRLF-terminated line of seven comma-separated fields: name,
        ' modified time, uncompressed bytes, compressed bytes, ratio, CRC in hex, and the
        ' encryption flag. Commas inside entry names are not escaped.
        For j = 0 To entryList.Length - 1
            sFiles = sFiles & entryList(j).FileName & ","
            sFiles = sFiles & entryList(j).ModifiedTime.ToString("yyyy/MM/dd HH:mm:ss") & ","
            sFiles = sFiles & entryList(j).UncompressedSize.ToString & ","
            sFiles = sFiles & entryList(j).CompressedSize.ToString & ","
            ' "#.#" drops a trailing zero and prints nothing for zero. A ratio of 45.67 gives
            ' "45.7", 50 gives "50", and 0 gives an empty field.
            sFiles = sFiles & entryList(j).CompressionRatio.ToString("#.#") & ","
            sFiles = sFiles & entryList(j).Crc & ","
            ' CStr on a Boolean gives "True" or "False".
            sFiles = sFiles & CStr(entryList(j).IsEncrypted) & vbCrLf
        Next

        ' iRet counts all entries, directories included, so it can exceed the number of file
        ' lines.
        Return iRet

    End Function

    '============================================================================
    '
    '   説明    :    圧縮ファイルの一覧を取得する
    '   引数    :
    '       prm_sZip      :圧縮されたzipファイル
    '       prm_sDirList  :フォルダ一覧
    '       prm_sFileList :ファイル一覧
    '       prm_sComment  :書庫のコメント
    '       prm_bFirstOnly:True → 最初のファイルで終了
    '   戻り値  :    取得したエントリ数  -1:エラー
    '
    '============================================================================
    Public Function ReadEntryList(ByVal prm_sZip As String, _
                            ByRef prm_sDirList() As String, _
                            ByRef prm_sFileList() As EntryInfo, _
                            Optional ByRef cErrInf As Object = Nothing, _
                            Optional ByRef prm_sComment As String = "", _
                            Optional ByVal prm_bFirstOnly As Boolean = False _
                                ) As Integer

        Dim options As ReadOptions = New ReadOptions
        Dim ic As Integer
        Dim i As Integer = 0
        Dim sAdd As String
        Dim iFileCnt As Integer = 0
        Dim iDirCnt As Integer = 0
        ic = 0
        Dim e As ZipEntry

        Try
            mLogMsg.Length = 0

            options.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
            options.StatusMessageWriter = System.Console.Out

            ' The archive is opened only to read entry metadata; no entry data is extracted.
            Using zip1 As ZipFile = ZipFile.Read(prm_sZip, options)

                'コメントを返す
                If Not String.IsNullOrEmpty(zip1.Comment) Then
                    prm_sComment = zip1.Comment
                End If

                ' i counts every entry visited, file or directory, and becomes the return value.
                For Each e In zip1

                    i = i + 1

                    If e.IsDirectory Then
                        'フォルダ
                        iDirCnt = iDirCnt + 1
                        ' Arrays grow by one element per entry with ReDim Preserve, and earlier
                        ' contents are kept, so callers pass empty arrays to get only this
                        ' archive's entries. If the archive has no directories, prm_sDirList stays
                        ' as passed.
                        ReDim Preserve prm_sDirList(iDirCnt - 1)
                        prm_sDirList(iDirCnt - 1) = e.FileName
                    Else
                        'ファイル
                        iFileCnt = iFileCnt + 1
                        ReDim Preserve prm_sFileList(iFileCnt - 1)
                        prm_sFileList(iFileCnt - 1).FileName = e.FileName
                        '最終更新日
                        prm_sFileList(iFileCnt - 1).ModifiedTime = e.ModifiedTime
                        '非圧縮時のサイズ
                        prm_sFileList(iFileCnt - 1).UncompressedSize = e.UncompressedSize
                        '圧縮後のサイズ
                        prm_sFileList(iFileCnt - 1).CompressedSize = e.CompressedSize
                        '圧縮率
                        prm_sFileList(iFileCnt - 1).CompressionRatio = e.CompressionRatio
                        'CRC32
                        prm_sFileList(iFileCnt - 1).Crc = e.Crc.ToString("X")
                        'エンクリプトされているか
                        prm_sFileList(iFileCnt - 1).IsEncrypted = e.UsesEncryption

                        ' iFileCnt is at least 1 here, so with prm_bFirstOnly the loop ends after
                        ' the first file. Entries "d/", "d/a.txt", "b.txt" then give i = 2, with
                        ' one directory and one file listed.
                        If prm_bFirstOnly AndAlso iFileCnt > 0 Then
                            Exit For
                        End If
                    End If

                Next
            End Using

            Return i

        Catch ex As Exception
            sAdd = "Error On ClsDotNetZip.GetList " & vbCrLf & _
                                                " Zip=" & prm_sZip & _
                                                vbCrLf & ex.Message

            If IsNothing(cErrInf) = False Then
                '呼び出し元エラー情報エリアへ代入
                cErrInf = sAdd
            Else
                MessageBox.Show(sAdd, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Return -1
        End Try

    End Function

#End Region

    '============================================================================
    '
    '   説明    :    zipファイルか、判断して返す
    '   引数    :
    '       Zip:圧縮されたzipファイル
    '   戻り値  :   True:  Zip  False: Zip以外
    '
    '============================================================================
    Public Function IsZipArchive(ByVal Zip As String) As Boolean

        Try

            ' IsZipFile checks the file's contents. If the library throws, a MessageBox is shown
            ' whatever the caller wanted, and the result is False.
            Return ZipFile.IsZipFile(Zip)

        Catch ex As Exception

            MessageBox.Show("Error On ClsDotNetZip.IiZip " & vbCrLf & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return False
        End Try

    End Function

    '============================================================================
    '
    '   説明    :    パスワード暗号化されているか判断して返す
    '   戻り値  :   -1:エラー  0: パスワード暗号化されていない 1: パスワード暗号化されている
    '
    '============================================================================
    Public Function IsEncrypted(ByVal prm_sZip As String, _
                                Optional ByRef cErrInf As Object = Nothing _
                                ) As Integer

        Dim iRet, iResult As Integer
        Dim dirList(-1) As String
        Dim entryList(-1) As EntryInfo
        iResult = 0
        iRet = 0

        ' Reads only up to the first file entry, so the answer reflects that entry alone. An empty
        ' or directory-only archive gives -1, just like a read error, but without a message.
        iRet = ReadEntryList(prm_sZip, dirList, entryList, cErrInf, "", True)
        If iRet < 0 Then
            iResult = -1
        ElseIf entryList.Length < 1 Then
            iResult = -1
        ElseIf entryList(0).IsEncrypted Then
            iResult = 1
        Else
            iResult = 0
        End If

        Return iResult

    End Function

#Region "1ファイルの属性を渡す"
    '============================================================================
    '
    '   説明    :    zipファイル内の指定されたファイルの属性を取得する
    '   引数    :
    '       prm_sZip :圧縮されたzipファイル
    '       prm_sFiil:Zip内のファイル
    '       prm_info :取得した属性
    '   戻り値  :   1:正常  -1:エラー
    '
    '============================================================================
    Public Function GetEntryInfo(ByVal prm_sZip As String, _
                           ByRef prm_sFiil As String, _
                           ByRef prm_info As EntryInfo, _
                           Optional ByRef cErrInf As Object = Nothing _
                             ) As Integer

        Dim options As ReadOptions = New ReadOptions
        Dim i As Integer
        Dim sMsgLog As String = ""
        Dim iFile As Integer = 0
        Dim sAdd As String
        Dim iFol As Integer = 0
        i = 0

        Dim es As ZipEntry

        Try
            mLogMsg.Length = 0

            options.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
            options.StatusMessageWriter = System.Console.Out
            Using zip1 As ZipFile = ZipFile.Read(prm_sZip, options)
                'zip内の該当ファイル
                es = zip1(prm_sFiil)

                ' When nothing matches, sMsgLog keeps a note so the Catch message names the
                ' missing file.
                If es Is Nothing Then
                    sMsgLog = sMsgLog & "書庫内に指定されたファイルが存在しない " & "File=" & prm_sFiil & vbCrLf
                End If

                ' Every field of prm_info is overwritten from the entry, with the CRC formatted as
                ' hex as in ReadEntryList.
                prm_info.FileName = es.FileName                 'ファイル名
                prm_info.ModifiedTime = es.ModifiedTime         '最終更新日
                prm_info.UncompressedSize = es.UncompressedSize '非圧縮時のサイズ
                prm_info.CompressedSize = es.CompressedSize     '圧縮後のサイズ
                prm_info.CompressionRatio = es.CompressionRatio '圧縮率
                prm_info.Crc = es.Crc.ToString("X")             'CRC32
                prm_info.IsEncrypted = es.UsesEncryption        'エンクリプトされているか

            End Using

            Return 1
        Catch ex As Exception
            sAdd = "Error On ClsDotNetZip.GetAttributes " & vbCrLf & _
                                                    sMsgLog & " Zip=" & prm_sZip & _
                                                    "  File=" & prm_sFiil & vbCrLf & ex.Message

            If IsNothing(cErrInf) = False Then
                '呼び出し元エラー情報エリアへ代入
                cErrInf = sAdd
            Else
                MessageBox.Show(sAdd, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Return -1

        End Try

    End Function

#End Region

#Region "プログレスバーイベント処理"
    '============================================================================
    '
    '   説明    :    圧縮時のプログレスイベント
    '   戻り値  :    なし
    '
    '============================================================================
    Private Sub Zip_SaveProgress(ByVal sender As Object, ByVal e As SaveProgressEventArgs)

        ' Saving_Started resets everything and Saving_BeforeWriteEntry resets the per-file parts.
        ' Byte events move the per-file bar, AfterWriteEntry moves the total bar, and Completed
        ' shows the archive name again.
        Select Case e.EventType
            Case ZipProgressEventType.Saving_Started
                'バー等の初期化
                If prbTtl IsNot Nothing Then
                    ' Maximum 0 with Value 0 shows an empty bar until the first real counts
                    ' arrive.
                    prbTtl.Minimum = 0
                    prbTtl.Maximum = 0
                    prbTtl.Value = 0
                    prbTtl.Refresh()
                End If
                If prbFile IsNot Nothing Then
                    prbFile.Minimum = 0
                    prbFile.Maximum = 0
                    prbFile.Value = 0
                    prbFile.Refresh()
                End If
                If lblFile IsNot Nothing Then
                    lblFile.Text = e.ArchiveName
                    lblFile.Refresh()            '強制再描画
                End If
                If lblFNo IsNot Nothing Then
                    lblFNo.Text = ""
                    lblFNo.Refresh()            '強制再描画
                End If
                If lblSizeNo IsNot Nothing Then
                    lblSizeNo.Text = ""
                    lblSizeNo.Refresh()            '強制再描画
                End If

            Case ZipProgressEventType.Saving_BeforeWriteEntry
                'エントリ書き込み前
                If prbFile IsNot Nothing Then
                    prbFile.Minimum = 0
                    prbFile.Maximum = 0
                    prbFile.Value = 0
                    prbFile.Refresh()
                End If
                If lblSizeNo IsNot Nothing Then
                    lblSizeNo.Text = ""
                    lblSizeNo.Refresh()            '強制再描画
                End If

            Case ZipProgressEventType.Saving_EntryBytesRead
                'ファイル毎の進捗
                If prbFile IsNot Nothing Then
                    ' Both counts are scaled together so their ratio holds. They are used as they
                    ' are while both stay under Integer.MaxValue; otherwise both are divided by
                    ' PB10000.
                    If 2147483647 > e.TotalBytesToTransfer And 2147483647 > e.BytesTransferred Then
                        PB10000_Max = e.TotalBytesToTransfer
                        PB10000_Num = e.BytesTransferred
                    Else
                        PB10000_Max = (e.TotalBytesToTransfer \ PB10000)
                        PB10000_Num = (e.BytesTransferred \ PB10000)
                    End If
                    prbFile.Minimum = 0
                    prbFile.Maximum = CInt(PB10000_Max)
                    prbFile.Value = CInt(PB10000_Num)
                    prbFile.Refresh()
                End If
                If lblSizeNo IsNot Nothing Then
                    ' Raw byte counts without separators, for example "1048576/5242880".
                    lblSizeNo.Text = CStr(e.BytesTransferred) & "/" & CStr(e.TotalBytesToTransfer)
                    lblSizeNo.Refresh()            '強制再描画
                End If

            Case ZipProgressEventType.Saving_AfterWriteEntry
                '全体の進捗
                If prbTtl IsNot Nothing Then
                    prbTtl.Minimum = 0
                    ' EntriesTotal and EntriesSaved come from the library, so the total bar needs
                    ' no counters of its own during compression.
                    prbTtl.Maximum = e.EntriesTotal
                    prbTtl.Value = e.EntriesSaved
                    prbTtl.Refresh()
                End If

            Case ZipProgressEventType.Saving_Completed
                If lblFile IsNot Nothing Then
                    lblFile.Text = e.ArchiveName
                    lblFile.Refresh()            '強制再描画
                End If

        End Select

    End Sub

    '============================================================================
    '
    '   説明    :    解凍時のプログレスイベント
    '   戻り値  :    なし
    '
    '============================================================================
    Private Sub Zip_ExtractProgress(ByVal sender As Object, ByVal e As ExtractProgressEventArgs)

        ' The same Integer.MaxValue threshold as the save handler, given a name here.
        Const PBMaxSize As Integer = Integer.MaxValue   '2,147,483,647

        ' Counted before the Select, so the BeforeExtractAll reset leaves it at 0 and later events
        ' count from 1. The DoEvents calls below run only on every hundredth event.
        mExtC = mExtC + 1

        ' The whole body is wrapped so that an exception from a control update never reaches
        ' Extract and never stops the extraction.
        Try
            Select Case e.EventType

                Case ZipProgressEventType.Extracting_BeforeExtractAll
                    mExtC = 0
                    'バー等の初期化
                    If prbTtl IsNot Nothing Then
                        prbTtl.Minimum = 0
                        prbTtl.Maximum = 0
                        prbTtl.Value = 0
                        prbTtl.Refresh()
                    End If
                    If prbFile IsNot Nothing Then
                        prbFile.Minimum = 0
                        prbFile.Maximum = 0
                        prbFile.Value = 0
                        prbFile.Refresh()
                    End If
                    If lblFile IsNot Nothing Then
                        lblFile.Text = e.ArchiveName
                        lblFile.Refresh()            '強制再描画
                    End If
                    If lblFNo IsNot Nothing Then
                        lblFNo.Text = ""
                        lblFNo.Refresh()            '強制再描画
                    End If
                    If lblSizeNo IsNot Nothing Then
                        lblSizeNo.Text = ""
                        lblSizeNo.Refresh()            '強制再描画
                    End If

                    ' m_ExrFN is reset here as well as in ExtractArchive.
                    m_ExrFN = 0

                Case ZipProgressEventType.Extracting_BeforeExtractEntry
                    'エントリ解凍前
                    If prbFile IsNot Nothing Then
                        prbFile.Minimum = 0
                        prbFile.Maximum = 0
                        prbFile.Value = 0
                        prbFile.Refresh()
                    End If
                    If lblFile IsNot Nothing Then
                        ' Shows the entry name in place of the archive name set at
                        ' BeforeExtractAll.
                        lblFile.Text = e.CurrentEntry.FileName
                        lblFile.Refresh()            '強制再描画
                    End If
                    If lblFNo IsNot Nothing Then
                        lblFNo.Text = ""
                        lblFNo.Refresh()            '強制再描画
                    End If
                    If lblSizeNo IsNot Nothing Then
                        lblSizeNo.Text = ""
                        lblSizeNo.Refresh()            '強制再描画
                    End If

                    ' Pumps messages only on every hundredth event to limit the cost while keeping
                    ' the window responsive.
                    If mExtC Mod 100 = 0 Then
                        Application.DoEvents()
                    End If

                Case ZipProgressEventType.Extracting_EntryBytesWritten
                    'ファイル毎の進捗
                    If prbFile IsNot Nothing Then
                        If PBMaxSize > e.TotalBytesToTransfer And _
                        PBMaxSize > e.BytesTransferred Then
                            ' Scaled exactly as in the save handler, so a very large entry moves
                            ' the bar in units of 10,000 bytes.
                            PB10000_Max = e.TotalBytesToTransfer
                            PB10000_Num = e.BytesTransferred
                        Else
                            PB10000_Max = (e.TotalBytesToTransfer \ PB10000)
                            PB10000_Num = (e.BytesTransferred \ PB10000)
                        End If
                        prbFile.Minimum = 0
                        prbFile.Maximum = CInt(PB10000_Max)
                        prbFile.Value = CInt(PB10000_Num)
                        prbFile.Refresh()
                    End If
                    If lblSizeNo IsNot Nothing Then
                        ' Shown with an "L " prefix and thousand separators, for example "L
                        ' 1,048,576/5,242,880".
                        lblSizeNo.Text = "L " & e.BytesTransferred.ToString("#,0") & _
                                           "/" & e.TotalBytesToTransfer.ToString("#,0")
                        lblSizeNo.Refresh()            '強制再描画

                        ' This DoEvents sits inside the label check, so without lblSizeNo the byte
                        ' events never pump messages.
                        If mExtC Mod 100 = 0 Then
                            Application.DoEvents()
                        End If
                    End If

                Case ZipProgressEventType.Extracting_AfterExtractEntry
                    'エントリ解凍後
                    m_ExrFN = m_ExrFN + 1
                    If m_ExrFN <= SwFi Then
                        If prbTtl IsNot Nothing Then
                            prbTtl.Minimum = 0
                            prbTtl.Maximum = SwFi
                            prbTtl.Value = m_ExrFN
                            prbTtl.Refresh()
                        End If

                        'ファイル数表示
                        If lblFNo IsNot Nothing Then
                            lblFNo.Text = "F " & m_ExrFN.ToString("#,0") & "/" & SwFi.ToString("#,0")
                            lblFNo.Refresh()            '強制再描画

                            ' Pumps messages after each counted entry, but only when lblFNo
                            ' exists.
                            Application.DoEvents()
                        End If

                    End If

                Case ZipProgressEventType.Extracting_AfterExtractAll

            End Select
        Catch ex As System.Exception
        End Try

    End Sub
#End Region

    '============================================================================
    '   書庫内ファイルの属性
    '============================================================================
    Public Structure EntryInfo
        ''' <summary>
        ''' Plain value structure filled by ReadEntryList and GetEntryInfo. Because it is a
        ''' Structure, array elements are assigned field by field in place.
        ''' </summary>
        Public FileName As String
        Public ModifiedTime As DateTime
        Public UncompressedSize As Long
        Public CompressedSize As Long
        ''' <summary>
        ''' The ratio exactly as the library reports it; GetArchiveSummary formats it with "#.#".
        ''' </summary>
        Public CompressionRatio As Double
        ''' <summary>
        ''' Holds the CRC as hex text, not as a number.
        ''' </summary>
        Public Crc As String
        Public IsEncrypted As Boolean
    End Structure

End Class
