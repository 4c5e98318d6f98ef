''' <summary>
''' Jobs that AppStartup.Main starts: Fcode.exe run as a child process on the test's sandbox (files as
''' arguments, command-line exit codes), and the start-up steps Main calls (timed removal, clean-up)
''' plus the update package and the desktop shortcut, in-process. No path here ends in a box that stays open.
''' </summary>
Public Class StartupJobsTests

    ''' <summary>mono Fcode.exe args, as the shell starts it (MONO_IOMAP=all); killed after a minute.</summary>
    Private Shared Function RunFcode(ParamArray args() As String) As Integer
        Dim exe = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(AppStartup).Assembly.Location), "Fcode.exe")
        Dim psi As New ProcessStartInfo("mono", String.Join(" ", {exe}.Concat(args).Select(Function(a) """" & a & """")))
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p = Process.Start(psi)
            Dim out = p.StandardOutput.ReadToEndAsync(), err = p.StandardError.ReadToEndAsync()
            If Not p.WaitForExit(60000) Then
                p.Kill()
                p.WaitForExit()
                Throw New TimeoutException("Fcode.exe " & String.Join(" ", args) & " did not end (a box left open?)")
            End If
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>The machine Main keys the store with on this PC (no stored check matches on a fresh store).</summary>
    Private Shared Function MainMachineName() As String
        Dim u As New AppUtilities
        Dim name = If(u.GetAllDiskSerials() Is Nothing, u.GetMacAddress(), "")
        Return If(name = "", Environment.MachineName, name)
    End Function

    ''' <summary>
    ''' Files on the command line: with no default partner a file becomes a plain .Zip beside it;
    ''' with a default partner it is encrypted with the partner's password, and that .zip given
    ''' back is extracted with it. (Each run then fails to open the folder: no shell opener on Mono.)
    ''' </summary>
    <Fact>
    Public Sub FilesGivenAsArgumentsAreZippedOrEncryptedForTheDefaultPartner()
        EngineTestSupport.WithProgramState(
            Sub(dir)
                Dim facadeKey = GetType(ArchiveFacade).GetField("keyState", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
                facadeKey.SetValue(Nothing, Nothing)
                EngineTestSupport.UseMachine(MainMachineName())
                ArchiveFacade.ClearSettings()
                EngineTestSupport.CreateFolders(dir & "/plain", dir & "/enc", dir & "/back")
                IO.File.WriteAllText(dir & "/plain/memo.txt", "plain text")
                IO.File.WriteAllText(dir & "/enc/report.txt", "for the partner")

                RunFcode(dir & "/plain/memo.txt")
                Assert.Equal(0, AppStartup.CheckArchiveType(dir & "/plain/memo.Zip"))

                Dim partner = EngineTestSupport.Register("既定先", "2412", 2, "既定pw", "")
                Dim head As AppSettings.CodeEntry = Nothing          ' as SettingsForm's "AskStart" box saves it
                AppSettings.ResetEntry(head)
                head.EntryCode = partner.EntryCode : head.StatusText = "0" : head.CmpMode = partner.CmpMode
                Assert.Equal(1, ArchiveFacade.SaveSettings(AppSettings.ActiveOptions, head))
                RunFcode(dir & "/enc/report.txt")
                Assert.Equal(1, AppStartup.CheckArchiveType(dir & "/enc/report.Zip"))

                IO.File.Move(dir & "/enc/report.Zip", dir & "/back/report.Zip")
                RunFcode(dir & "/back/report.Zip")
                Assert.Equal("for the partner", IO.File.ReadAllText(dir & "/back/report.txt"))
                facadeKey.SetValue(Nothing, Nothing)
            End Sub)
    End Sub

    ''' <summary>/E and /D: Main returns RunCommandLineMode's result as the exit code (-32 = 224 for an unknown partner).</summary>
    <Fact>
    Public Sub CommandLineModeGivesItsResultAsExitCode()
        EngineTestSupport.WithProgramState(
            Sub(dir)
                EngineTestSupport.CreateFolders(dir & "/in")
                IO.File.WriteAllText(dir & "/in/a.txt", "command line")
                Assert.Equal(1, RunFcode("/E", "/Ssecret-1", "/C2", "/1" & dir & "/out", dir & "/in/a.txt"))
                Assert.Equal(1, RunFcode("/D", "/Ssecret-1", "/1" & dir & "/dec", dir & "/out/a.Zip"))
                Assert.Equal("command line", IO.File.ReadAllText(dir & "/dec/a.txt"))
                Assert.Equal(224, RunFcode("/E", "/PNobody", dir & "/in/a.txt"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Timed removal: when the validity date has passed, Main hands the stored list of partner
    ''' names to ApplyEntries, which removes every generation of each; other partners stay.
    ''' </summary>
    <Fact>
    Public Sub ExpiredPartnersAreRemoved()
        EngineTestSupport.WithProgramState(
            Sub(dir)
                EngineTestSupport.Register("期限Ａ", "2401", 2, "a1", "")
                EngineTestSupport.Register("期限Ａ", "2402", 2, "a2", "")
                EngineTestSupport.Register("期限Ｂ", "2401", 1, "b1", "")
                EngineTestSupport.Register("残る先", "2401", 1, "c1", "")
                Assert.Equal(1, ArchiveHelper.ApplyEntries(AppSettings.ActiveOptions, "期限Ａ^|期限Ｂ"))
                AppSettings.SaveOptions(AppSettings.ActiveOptions)
                AppSettings.LoadOptions(AppSettings.ActiveOptions)
                Assert.Empty(ArchiveHelper.ParseRecords(AppSettings.ActiveOptions, "期限Ａ"))
                Assert.Empty(ArchiveHelper.ParseRecords(AppSettings.ActiveOptions, "期限Ｂ"))
                Assert.Equal({"c1"}, ArchiveHelper.GetValues(AppSettings.ActiveOptions, "残る先"))
                Dim gone As AppSettings.CodeEntry = Nothing
                AppSettings.LoadEntry(ArchiveHelper.DefaultProfile.JoinKeyValue("期限Ａ", "2402"), gone)
                Assert.Equal("", gone.EntryCode)
            End Sub)
    End Sub

    ''' <summary>Clean-up: files older than the days kept go, in sub-folders too; newer ones stay.</summary>
    <Fact>
    Public Sub OldOutputIsDeleted()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "old-" & Guid.NewGuid().ToString("N"))
        Try
            IO.Directory.CreateDirectory(dir & "/sub")
            For Each f In {"/old.Zip", "/sub/old.txt", "/new.Zip"}
                IO.File.WriteAllText(dir & f, "x")
            Next
            IO.File.SetLastWriteTime(dir & "/old.Zip", Date.Now.AddDays(-5))
            IO.File.SetLastWriteTime(dir & "/sub/old.txt", Date.Now.AddDays(-4))
            Assert.Equal(2, New FileManager().DeleteOldFiles(dir, 3, "*.*", True))
            Assert.Equal({dir & "/new.Zip"}, IO.Directory.GetFiles(dir, "*", IO.SearchOption.AllDirectories))
        Finally
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>The log Main opens: a bare file name lands in the current folder, and "" in the
    ''' four-argument form is the default SysLog.txt beside the program, as in the others.</summary>
    <Fact>
    Public Sub LogFileLandsWhereItsNameSays()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "log-" & Guid.NewGuid().ToString("N"))
        Dim cwd = Environment.CurrentDirectory
        Try
            IO.Directory.CreateDirectory(dir)
            Environment.CurrentDirectory = dir
            Dim bare As New DebugLogger("Bare.log")
            Assert.True(IO.File.Exists(dir & "/Bare.txt"))
            Dim byDefault As New DebugLogger("", 0, 0, 0)
            Assert.True(IO.File.Exists(Application.StartupPath & "/SysLog.txt"))
        Finally
            Environment.CurrentDirectory = cwd
            IO.Directory.Delete(dir, True)
            For Each f In IO.Directory.GetFiles(Application.StartupPath, "SysLog*")
                IO.File.Delete(f)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Update package: it is extracted with the fixed package password (a placeholder here), so a
    ''' package made with any other password is refused with a box and nothing is copied; a file not
    ''' named RallaliaUp_* is refused without one. Shortcut: it is written to the desktop folder with
    ''' no box, and a second call leaves it as it is.
    ''' </summary>
    <Fact>
    Public Sub UpdatePackageFailsAsTheCodeIntendsAndTheShortcutIsMadeOnce()
        EngineTestSupport.WithProgramState(
            Sub(dir)
                Dim seen As New List(Of String)
                Dim desktop = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                IO.Directory.CreateDirectory(desktop)
                IO.File.Delete(desktop & "/Fcode_.lnk")
                EngineTestSupport.CreateFolders(dir & "/pkg")
                IO.File.WriteAllText(dir & "/pkg/Tool.dll", "new version")
                Dim pkg = dir & "/pkg/RallaliaUp_2.zip"
                Using zip As New Ionic.Zip.ZipFile()
                    zip.Password = "some-other-password"
                    zip.AddFile(dir & "/pkg/Tool.dll", "")
                    zip.Save(pkg)
                End Using
                Dim result = 0
                EngineTestSupport.AnswerDialogs(Function(f) False, seen,
                    Sub()
                        Assert.Equal(-1, UpdateHelper.ApplyUpdate(dir & "/pkg/Other.zip"))
                        Assert.Empty(seen)
                        result = UpdateHelper.ApplyUpdate(pkg)
                        AppStartup.CreateAppShortcut()
                    End Sub)
                Assert.Equal(-1, result)
                Assert.Contains(seen, Function(t) t.Contains("解凍失敗"))
                Assert.False(IO.File.Exists(Application.StartupPath & "/Tool.dll"))
                Assert.DoesNotContain(seen, Function(t) t.Contains("ショートカット"))
                Dim link = IO.File.ReadAllText(desktop & "/Fcode_.lnk")
                Assert.Contains("TargetPath=" & Application.StartupPath & "\Fcode.exe" & vbLf, link)
                Assert.Equal(0, New FileManager().CreateShortcut("/elsewhere/Other.exe", "Fcode_.lnk"))
                Assert.Equal(link, IO.File.ReadAllText(desktop & "/Fcode_.lnk"))
            End Sub)
    End Sub

End Class
