''' <summary>
''' STAND-IN (stub) for the archive engine, whose .Fx format and rank store the program never defines.
''' It is a small working replacement that holds only the members the program calls:
''' - PackFiles writes a real container: header (magic "FXA1", format version = the code set by
'''   SetVersionCode, +10000 when both passwords are used (ReadFileVersion &gt; 10000 = ２重暗号),
'''   PBKDF2 salt, AES IV, password check value), then the files with their names, AES-256-CBC
'''   encrypted (System.Security.Cryptography) with a key derived (PBKDF2) from both passwords
'''   (from the first alone for 無限鍵, which has no second password).
''' - UnpackArchive checks the password against the header before it writes anything (wrong
'''   password: -1, no file written), then writes the files into the output folder.
''' - ReadFileVersion reads the header; GetLogText lists the files of the last Pack/Unpack.
''' - Rank: GetOperationState returns what SetOperationState last set in this process (0 before).
''' - GetLevelTag is a fixed key-length table; GetModeStore is this system's customer class (1).
''' No message box is shown here: errors go to errorInfo when the caller passes one.
''' </summary>
Public Module ArchiveApi

    Private Const FxMagic As String = "FXA1"
    Private Const DoubleFlag As Integer = 10000
    Private Const KeyIterations As Integer = 10000
    Private Const DoubleCmpTool As Integer = 5           'ConvertCmpModeToCmpTool(4) = ２重暗号

    ''' <summary>ランク別の鍵長 (byte)。Rank 0,1 は 10 byte</summary>
    Private ReadOnly LevelTags() As Integer = {10, 10, 16, 24, 32}

    Private m_OperationState As Integer = 0
    Private m_VersionCode As String = AppSettings.VersionCode
    Private m_LogText As New System.Text.StringBuilder
    Private m_Util As New AppUtilities
    Private m_Files As New FileManager

    ''' <summary>現在のランク（この処理中に SetOperationState で設定した値、未設定は 0）</summary>
    Public Function GetOperationState() As Integer
        Return m_OperationState
    End Function

    ''' <summary>ランクを設定する</summary>
    Public Sub SetOperationState(ByVal rank As Integer)
        m_OperationState = rank
    End Sub

    ''' <summary>ランク起動秘密鍵取得（この代替では、鍵は操作毎に乱数の salt から作るので何もしない）</summary>
    Public Sub RefreshEntropy()
    End Sub

    ''' <summary>ランクの鍵長 (byte)</summary>
    Public Function GetLevelTag(ByVal rank As Integer) As Integer
        Return LevelTags(Math.Max(0, Math.Min(rank, LevelTags.Length - 1)))
    End Function

    ''' <summary>システムの顧客区分</summary>
    Public Function GetModeStore() As Integer
        Return 1
    End Function

    ''' <summary>暗号エンジンの状態・バージョン</summary>
    Public Function GetStatusSummary() As String
        Return "Fx Engine (stand-in) AES-256, Format " & FxMagic & " Ver " & m_VersionCode
    End Function

    ''' <summary>次の Pack/Unpack のフォーマットバージョン</summary>
    Public Sub SetVersionCode(ByVal versionCode As String)
        m_VersionCode = versionCode
    End Sub

    ''' <summary>最後の Pack/Unpack のファイル一覧</summary>
    Public Function GetLogText() As String
        Return m_LogText.ToString()
    End Function

    ''' <summary>.Fx のフォーマットバージョン（２重暗号は +10000）。エラーは -1</summary>
    Public Function ReadFileVersion(ByVal archivePath As String, ByRef errorInfo As Object) As Short
        Try
            Using reader As New IO.BinaryReader(IO.File.OpenRead(archivePath))
                Return ReadHeader(reader, Nothing, Nothing, Nothing)
            End Using
        Catch ex As Exception
            If errorInfo IsNot Nothing Then errorInfo = ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' files（ファイル・フォルダ）を outPath の .Fx に暗号化して保存する。excludeFiles は CompressFiles と同じ除外指定。
    ''' 圧縮はしないので excludeExt（無圧縮の拡張子）は使わない。戻り値：格納したファイル数、-1=エラー
    ''' </summary>
    Public Function PackFiles(ByVal outPath As String, ByVal files() As String, ByVal password2 As String, ByVal password1 As String,
                              ByVal cmpTool As Integer, ByVal excludeExt As String, ByVal excludeFiles As String,
                              ByRef fileLabel As Label, ByRef countLabel As Label,
                              ByRef bar1 As ProgressBar, ByRef bar2 As ProgressBar) As Integer
        Dim list(-1) As FileManager.FileEntry
        Dim exclude() As String = Nothing
        Dim salt(15) As Byte
        Dim version As Integer = CInt(Val(m_VersionCode)) + If(cmpTool = DoubleCmpTool, DoubleFlag, 0)
        m_LogText.Length = 0
        Try
            If excludeFiles.Trim <> "" Then exclude = Split(excludeFiles, ",")
            ' 区切り文字を揃えてから一覧を作る（Mono では "\" と "/" が混ざると相対パスが取れない）
            m_Files.GetFileList(files.Select(Function(f) IO.Path.GetFullPath(f)).ToArray(), list, "", exclude, Nothing)
            If list.Length = 0 Then Throw New IO.FileNotFoundException("暗号化するファイルがありません。")
            Using aes As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create()
                System.Security.Cryptography.RandomNumberGenerator.Create().GetBytes(salt)
                aes.GenerateIV()
                Using fs As IO.FileStream = IO.File.Create(outPath)
                    Dim header As New IO.BinaryWriter(fs)
                    header.Write(System.Text.Encoding.ASCII.GetBytes(FxMagic))
                    header.Write(CShort(version))
                    header.Write(salt)
                    header.Write(aes.IV)
                    header.Write(DeriveKey(aes, salt, version, password1, password2))
                    Using body As New IO.BinaryWriter(New System.Security.Cryptography.CryptoStream(fs, aes.CreateEncryptor(), System.Security.Cryptography.CryptoStreamMode.Write))
                        body.Write(list.Length)
                        For i As Integer = 0 To list.Length - 1
                            Dim name As String = list(i).RelativePath.TrimStart("\"c, "/"c)     '書庫内の名前（基点からの相対パス）
                            ShowProgress(i, list.Length, name, fileLabel, countLabel, bar1, bar2)
                            Using src As IO.FileStream = IO.File.OpenRead(list(i).BaseFolder & "\" & name)
                                body.Write(name)
                                body.Write(src.Length)
                                CopyBytes(src, body.BaseStream, src.Length)
                            End Using
                            m_LogText.Append("   " & list(i).BaseFolder & "\" & name & vbCrLf)
                        Next
                    End Using
                End Using
            End Using
            ShowProgress(list.Length, list.Length, "", fileLabel, countLabel, bar1, bar2)
            Return list.Length
        Catch ex As Exception
            m_LogText.Append("Error PackFiles: " & ex.Message & vbCrLf)
            If IO.File.Exists(outPath) Then IO.File.Delete(outPath)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' archivePath の .Fx を outFolder に復号する。パスワードが違う時は何も書かずに -1。
    ''' 戻り値：出力したファイル数、-1=エラー（errorInfo が Nothing でなければ理由を入れる）
    ''' </summary>
    Public Function UnpackArchive(ByVal outFolder As String, ByVal archivePath As String, ByVal password2 As String, ByVal password1 As String,
                                  ByRef fileLabel As Label, ByRef countLabel As Label,
                                  ByRef bar1 As ProgressBar, ByRef bar2 As ProgressBar, ByRef errorInfo As Object) As Integer
        m_LogText.Length = 0
        Try
            Using fs As IO.FileStream = IO.File.OpenRead(archivePath)
                Dim salt() As Byte = Nothing, iv() As Byte = Nothing, check() As Byte = Nothing
                Dim version As Integer = ReadHeader(New IO.BinaryReader(fs), salt, iv, check)
                Using aes As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create()
                    aes.IV = iv
                    If Not check.SequenceEqual(DeriveKey(aes, salt, version, password1, password2)) Then
                        Throw New System.Security.Cryptography.CryptographicException("パスワードが違います。")
                    End If
                    Using body As New IO.BinaryReader(New System.Security.Cryptography.CryptoStream(fs, aes.CreateDecryptor(), System.Security.Cryptography.CryptoStreamMode.Read))
                        Dim count As Integer = body.ReadInt32()
                        For i As Integer = 0 To count - 1
                            Dim name As String = body.ReadString()
                            Dim length As Long = body.ReadInt64()
                            If IO.Path.IsPathRooted(name) OrElse name.Split("\"c, "/"c).Contains("..") Then
                                Throw New IO.InvalidDataException("File=" & name)
                            End If
                            ShowProgress(i, count, name, fileLabel, countLabel, bar1, bar2)
                            Dim target As String = outFolder & "\" & name
                            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
                            Using dst As IO.FileStream = IO.File.Create(target)
                                CopyBytes(body.BaseStream, dst, length)
                            End Using
                            m_LogText.Append("   " & name & vbCrLf)
                        Next
                        ShowProgress(count, count, "", fileLabel, countLabel, bar1, bar2)
                        Return count
                    End Using
                End Using
            End Using
        Catch ex As Exception
            m_LogText.Append("Error UnpackArchive: " & ex.Message & vbCrLf)
            If errorInfo IsNot Nothing Then errorInfo = "Error On UnpackArchive " & ex.Message & vbCrLf & "File=" & archivePath
            Return -1
        End Try
    End Function

    ''' <summary>ヘッダを読み、フォーマットバージョンを返す（salt/iv/check が Nothing 以外なら取得）</summary>
    Private Function ReadHeader(ByVal reader As IO.BinaryReader, ByRef salt() As Byte, ByRef iv() As Byte, ByRef check() As Byte) As Short
        If System.Text.Encoding.ASCII.GetString(reader.ReadBytes(4)) <> FxMagic Then
            Throw New IO.InvalidDataException("Fx 形式ではありません。")
        End If
        ReadHeader = reader.ReadInt16()
        salt = reader.ReadBytes(16)
        iv = reader.ReadBytes(16)
        check = reader.ReadBytes(32)
    End Function

    ''' <summary>
    ''' 2つのパスワード（２重暗号でない時は password1 のみ）から PBKDF2 で鍵を作り aes に設定し、
    ''' パスワード確認値（ヘッダに保存）を返す
    ''' </summary>
    Private Function DeriveKey(ByVal aes As System.Security.Cryptography.Aes, ByVal salt() As Byte, ByVal version As Integer,
                               ByVal password1 As String, ByVal password2 As String) As Byte()
        Dim secret As String = password1 & If(version > DoubleFlag, ChrW(0) & password2, "")
        Using kdf As New System.Security.Cryptography.Rfc2898DeriveBytes(System.Text.Encoding.UTF8.GetBytes(secret), salt, KeyIterations)
            aes.KeySize = 256
            aes.Key = kdf.GetBytes(32)
            Return kdf.GetBytes(32)
        End Using
    End Function

    ''' <summary>src から length バイトを dst へ写す</summary>
    Private Sub CopyBytes(ByVal src As IO.Stream, ByVal dst As IO.Stream, ByVal length As Long)
        Dim buffer(65535) As Byte
        Do While length > 0
            Dim n As Integer = src.Read(buffer, 0, CInt(Math.Min(buffer.Length, length)))
            If n <= 0 Then Throw New IO.EndOfStreamException()
            dst.Write(buffer, 0, n)
            length -= n
        Loop
    End Sub

    ''' <summary>ラベルとプログレスバー（Nothing 以外）に進捗を表示する</summary>
    Private Sub ShowProgress(ByVal done As Integer, ByVal total As Integer, ByVal name As String,
                             ByVal fileLabel As Label, ByVal countLabel As Label, ByVal bar1 As ProgressBar, ByVal bar2 As ProgressBar)
        m_Util.SetLabelText(name, fileLabel)
        m_Util.SetLabelText(done.ToString("#,0") & "/" & total.ToString("#,0"), countLabel)
        For Each bar As ProgressBar In New ProgressBar() {bar1, bar2}
            If bar IsNot Nothing Then
                bar.Maximum = Math.Max(total, 1)
                bar.Value = Math.Min(done, bar.Maximum)
            End If
        Next
        Application.DoEvents()
    End Sub

End Module
