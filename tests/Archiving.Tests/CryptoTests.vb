''' <summary>Crypto.Encrypt/Decrypt as ZipMainForm.ProcessFiles calls them, for partners registered as DoublePasswordForm does.</summary>
Public Class CryptoTests

    ''' <summary>
    ''' Modes 3/4 (.Fx) come back through an older generation of the partner; a wrong password (mode 4:
    ''' the second) is refused, no file, no box; the progress window shows during the runs only.
    ''' </summary>
    <Fact>
    Public Sub FxModesRoundTripThroughGenerationsAndRefuseWrongPasswords()
        EngineTestSupport.WithProgramState(
            Sub(dir)
                Dim files = EngineTestSupport.SourceFiles(dir)
                Dim seen As New List(Of String)
                For Each mode In {3, 4}
                    Dim outDir = dir & "\out" & mode, decDir = dir & "\dec" & mode, badDir = dir & "\bad" & mode
                    EngineTestSupport.CreateFolders(outDir, decDir, badDir)
                    Dim sent = EngineTestSupport.Register("相手先" & mode, "2401", mode, "pw-1 " & mode, "第二pw")
                    Dim current = EngineTestSupport.Register("相手先" & mode, "2402", mode, "pw-2", "pw-2b")
                    Dim wrong = If(mode = 4, EngineTestSupport.Register("他社4", "2401", 4, "pw-1 4", "違うpw"),
                                             EngineTestSupport.Register("他社3", "2401", 3, "pw-x", ""))
                    Dim fx = outDir & "\報告書.Fx", logger As Logs.Logger = Nothing
                    EngineTestSupport.AnswerDialogs(Function(f) False, seen,
                        Sub()
                            logger.Start(True)
                            Assert.Equal(2, Crypto.Encrypt(sent, files, outDir, "報告書.txt", logger))
                            Assert.DoesNotContain("秘密の本文", IO.File.ReadAllText(fx, System.Text.Encoding.GetEncoding("shift_jis")))
                            Assert.Equal(1, Crypto.Decrypt(current, fx, decDir, logger))
                            logger.Start(True)
                            Assert.Equal(-1, Crypto.Decrypt(wrong, fx, badDir, logger))
                        End Sub)
                    EngineTestSupport.AssertSameFiles(files, decDir)
                    Assert.Empty(IO.Directory.GetFileSystemEntries(badDir))
                Next
                Assert.DoesNotContain(seen, Function(t) t.StartsWith("MessageBox:"))
                Assert.Contains("BatchProgressForm", seen)
                Assert.Null(WindowHost.MainWindow)
                Assert.Empty(Application.OpenForms.OfType(Of BatchProgressForm))
            End Sub)
    End Sub

    ''' <summary>Zip modes 1 (ZipCrypto) and 2 (AES-256) come back; a wrong password is refused with an error box.</summary>
    <Fact>
    Public Sub ZipModesRoundTripAndRefuseWrongPassword()
        EngineTestSupport.WithProgramState(
            Sub(dir)
                Dim files = EngineTestSupport.SourceFiles(dir)
                For Each mode In {1, 2}
                    Dim zipDir = dir & "\zip" & mode, unzDir = dir & "\unz" & mode, badDir = dir & "\zbad" & mode
                    EngineTestSupport.CreateFolders(zipDir, unzDir, badDir)
                    Dim entry = EngineTestSupport.Register("Zip相手" & mode, "01", mode, "zpw" & mode, "")
                    Dim wrong = EngineTestSupport.Register("Zip他社" & mode, "01", mode, "zpw-x", "")
                    Dim logger As Logs.Logger = Nothing, seen As New List(Of String)
                    EngineTestSupport.AnswerDialogs(Function(f) False, seen,
                        Sub()
                            logger.Start(True)
                            Assert.Equal(2, Crypto.Encrypt(entry, files, zipDir, "報告書.txt", logger))
                            Assert.Equal(1, Crypto.Decrypt(entry, zipDir & "\報告書.Zip", unzDir, logger))
                            Assert.Empty(seen.Where(Function(t) t.StartsWith("MessageBox:")))
                            logger.Start(True)
                            Assert.Equal(-1, Crypto.Decrypt(wrong, zipDir & "\報告書.Zip", badDir, logger))
                        End Sub)
                    Using archive = Ionic.Zip.ZipFile.Read(zipDir & "\報告書.Zip")
                        Dim expected = If(mode = 2, Ionic.Zip.EncryptionAlgorithm.WinZipAes256, Ionic.Zip.EncryptionAlgorithm.PkzipWeak)
                        Assert.All(archive.Entries, Sub(e) Assert.Equal(expected, e.Encryption))
                    End Using
                    EngineTestSupport.AssertSameFiles(files, unzDir)
                    Assert.Contains(seen, Function(t) t.StartsWith("MessageBox:") AndAlso t.Contains("復号失敗"))
                    Assert.Empty(IO.Directory.GetFiles(badDir, "*", IO.SearchOption.AllDirectories))
                Next
            End Sub)
    End Sub

End Class

''' <summary>Shared by CryptoTests and PasswordSetFileTests.</summary>
Friend Module EngineTestSupport

    ''' <summary>Runs body with a clean store keyed as Main keys it, and Main's folders (HOME is the sandbox's).</summary>
    Friend Sub WithProgramState(body As Action(Of String))
        Dim options = AppSettings.ActiveOptions, state = AppSettings.CipherState, rank = AppStartup.AuthRank
        Dim keys = {AppStartup.MachineKey, AppStartup.MachineName, AppStartup.DataDirectory, AppStartup.WorkRootDirectory,
                    AppStartup.OutputDirectory, AppStartup.PwSetDirectory, AppStartup.PwSetLogDirectory}
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "engine-" & Guid.NewGuid().ToString("N"))
        Try
            TextCipher.LoadTables()
            UseMachine("TESTPC")
            GetType(ArchiveFacade).GetField("keyState", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)   ' keyed from this machine at first use, as after a start
            AppSettings.PendingMessage = TextCipher.DecryptMarked(AppSettings.ProtectedBlobC, AppStartup.HashSalt)
            AppStartup.DataDirectory = dir & "\data"
            AppStartup.WorkRootDirectory = dir & "\root\"
            AppStartup.PwSetLogDirectory = AppStartup.WorkRootDirectory & "PwSetLog\"
            AppStartup.OutputDirectory = New FileManager().CreateUserFolder("Fcode", "MyDoc")
            AppStartup.PwSetDirectory = New FileManager().CreateUserFolder("Fcode", "PwSet")
            CreateFolders(AppStartup.PwSetLogDirectory)
            body(dir)
        Finally
            AppSettings.ClearStartupSettings()
            AppSettings.ActiveOptions = options
            AppSettings.CipherState = state
            AppStartup.AuthRank = rank
            AppStartup.MachineKey = keys(0) : AppStartup.MachineName = keys(1) : AppStartup.DataDirectory = keys(2)
            AppStartup.WorkRootDirectory = keys(3) : AppStartup.OutputDirectory = keys(4)
            AppStartup.PwSetDirectory = keys(5) : AppStartup.PwSetLogDirectory = keys(6)
            Cipher.SettingsDecryptFailed = False
            If IO.Directory.Exists(dir) Then IO.Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>A fresh store on the named PC, keyed and loaded as Main does; no time source (HelpUrl).</summary>
    Friend Sub UseMachine(machineName As String)
        AppSettings.ClearStartupSettings()
        AppStartup.MachineName = machineName
        AppStartup.MachineKey = machineName & TextCipher.DecryptMarked(AppSettings.ProtectedBlobA, AppStartup.HashSalt)
        Cipher.SetKey(AppSettings.CipherState, AppStartup.MachineKey)
        AppSettings.LoadOptions(AppSettings.ActiveOptions)
        AppSettings.ActiveOptions.HelpUrl = ""
        AppSettings.ActiveOptions.BatProcessMode = 1       ' BatchProgressForm's bar is used
    End Sub

    ''' <summary>Japanese text and binary data, named as a file dialog returns them.</summary>
    Friend Function SourceFiles(dir As String) As String()
        Dim data(200000) As Byte
        Call New Random(7).NextBytes(data)
        CreateFolders(dir & "\src")
        IO.File.WriteAllText(dir & "\src\報告書.txt", "秘密の本文 Ａ", System.Text.Encoding.GetEncoding("shift_jis"))
        IO.File.WriteAllBytes(dir & "\src\data.bin", data)
        Return {IO.Path.GetFullPath(dir & "\src\報告書.txt"), IO.Path.GetFullPath(dir & "\src\data.bin")}
    End Function

    Friend Sub AssertSameFiles(files() As String, folder As String)
        For Each f In files
            Assert.Equal(IO.File.ReadAllBytes(f), IO.File.ReadAllBytes(folder & "\" & IO.Path.GetFileName(f)))
        Next
    End Sub

    ''' <summary>Folders the user picked (Crypto falls back to OutputDirectory for a missing one).</summary>
    Friend Sub CreateFolders(ParamArray folders() As String)
        For Each f In folders
            IO.Directory.CreateDirectory(f)
        Next
    End Sub

    ''' <summary>Registers a partner generation as DoublePasswordForm does and loads it as the main window does.</summary>
    Friend Function Register(name As String, ver As String, mode As Integer, pw1 As String, pw2 As String) As AppSettings.CodeEntry
        Dim key = ArchiveHelper.DefaultProfile.JoinKeyValue(name, ver), entry As AppSettings.CodeEntry = Nothing
        Assert.Equal(1, AppSettings.ApplyCompressMode(entry, key, mode, pw1, pw2))
        ArchiveHelper.RemoveItem(AppSettings.ActiveOptions, key)
        AppSettings.SaveOptions(AppSettings.ActiveOptions)
        AppSettings.SaveEntry(entry)
        AppSettings.LoadEntry(key, entry)
        Return entry
    End Function

    ''' <summary>Runs body while a timer closes message boxes ("MessageBox:text" to seen) and gives modal forms to answer.</summary>
    Friend Sub AnswerDialogs(answer As Func(Of Form, Boolean), seen As List(Of String), body As Action)
        Dim handled As New HashSet(Of Form)
        Using timer As New System.Windows.Forms.Timer With {.Interval = 1}
            AddHandler timer.Tick,
                Sub()
                    For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso handled.Add(x)).ToArray()
                        Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        If text IsNot Nothing Then
                            seen.Add("MessageBox:" & CStr(text.GetValue(f)))
                            f.Close()
                        Else
                            seen.Add(f.GetType().Name)
                            If f.Modal AndAlso Not answer(f) Then f.Close()
                        End If
                    Next
                End Sub
            timer.Start()
            body()
        End Using
    End Sub

End Module
