''' <summary>
''' The exchanges with the password-set server, the help server and the time source, against the
''' stand-in stubs/PwSetServer started here on a free 127.0.0.1 port with a temp folder.
''' </summary>
Public Class ServerExchangeTests

    Private Const Id As String = "basic-id"
    Private Const Pw As String = "basic-pw"

    Private Shared Function FreePort() As Integer
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Return port
    End Function

    ''' <summary>Runs body(port, data folder, work folder ending in "/") with the server up; restores module state.</summary>
    Private Shared Sub WithServer(body As Action(Of Integer, String, String))
        Dim savedOptions = AppSettings.ActiveOptions
        Dim savedLog = AppStartup.Log
        Dim root = IO.Path.Combine(IO.Path.GetTempPath(), "pwset" & Guid.NewGuid().ToString("N"))
        Dim data = IO.Path.Combine(root, "data")
        IO.Directory.CreateDirectory(IO.Path.Combine(root, "work"))
        Dim port = FreePort()
        Dim exe = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PwSetServer.exe")
        Dim psi As New ProcessStartInfo("mono", $"""{exe}"" {port} ""{data}"" {Id} {Pw}") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using server = Process.Start(psi)
            Try
                Assert.StartsWith("PwSetServer listening", server.StandardOutput.ReadLine())
                AppStartup.Log = New DebugLogger(root & "/Log.txt")
                body(port, data, IO.Path.Combine(root, "work") & "/")
            Finally
                server.Kill()
                server.WaitForExit()
                IO.Directory.Delete(root, True)
                AppSettings.ActiveOptions = savedOptions
                AppStartup.Log = savedLog
            End Try
        End Using
    End Sub

    ''' <summary>fip_permission.txt comes down into the editor and the edited text goes back up; refusals stay negative.</summary>
    <Fact>
    Public Sub PermissionFileRoundTripAndRefusals()
        WithServer(
            Sub(port, data, work)
                Dim url = $"http://127.0.0.1:{port}/fcode_pwset/"
                Dim shown = ""
                Dim rtn = 0
                Using lbl As New Label
                    SettingsJobsTests.Answering(New List(Of String),
                                 Sub(f)
                                     Dim editor = DirectCast(f, TextEditorForm)
                                     shown = editor.EditorTextBox.Text
                                     editor.EditorTextBox.Text = shown & "192.0.2.7" & vbCrLf
                                     editor.RunMenuItem.PerformClick()     ' 許可IP 更新
                                 End Sub,
                                 Sub() rtn = RemoteFileSync.EditPermissionFile(work, url, Id, Pw, lbl))
                End Using
                Assert.True(rtn >= 1)
                Assert.Equal("127.0.0.1" & vbCrLf, shown)
                Assert.Equal({"127.0.0.1", "192.0.2.7"}, IO.File.ReadAllLines(IO.Path.Combine(data, "fip_permission.txt")))

                Dim s As ClientBase.ClientSettings
                ClientBase.InitializeSettings(s)
                s.ServiceUrl = url & "fc_index.php"
                s.ProxyMode = 0
                s.LoginId = Id
                s.LoginPassword = "wrong"
                Dim err = ""
                Assert.True(New HttpFileClient(s).DownloadFile("FC11", work, "fip_permission.txt", err) < 0)
                Assert.Equal("UR00006", err)
                s.LoginPassword = Pw
                Assert.True(New HttpFileClient(s).DownloadFile("FC11", work, "log/none.log", err) < 0)
                Assert.Equal("FC11001", err)
            End Sub)
    End Sub

    ''' <summary>Set-file import reports (FC01) land in the server log; the access-log download turns that log into faccess.CSV.</summary>
    <Fact>
    Public Sub ImportReportsReachTheAccessLogCsv()
        WithServer(
            Sub(port, data, work)
                Dim url = $"http://127.0.0.1:{port}/fcode_pwset/"
                Dim report = "ID_F1~!1~!Ex_~!Ii_~!00-11-22~!DOM~!PC1~!3~!1. 0~!Unix~!v4~!認証を行う~!"
                Assert.Equal(1, RemoteFileSync.SendReport("01", report, "setpw-pass", "1", url, Id, Pw, Nothing))
                ' 認証を行わない: nothing is sent, the import goes on
                Assert.Equal(1, RemoteFileSync.SendReport("01", report, "setpw-pass", "0", "", "", "", Nothing))
                Assert.True(RemoteFileSync.SendReport("01", report, "setpw-pass", "1", url, Id, "wrong", Nothing) < 1)
                IO.File.WriteAllText(IO.Path.Combine(data, "fip_permission.txt"), "192.0.2.7")
                Assert.True(RemoteFileSync.SendReport("01", report, "setpw-pass", "1", url, Id, Pw, Nothing) < 1)

                Dim outDir = work & "out/"
                IO.Directory.CreateDirectory(outDir)
                ' Opening the CSV and its folder fails without a desktop: that box is closed, the error ignored.
                SettingsJobsTests.Answering(New List(Of String), Sub(f) f.Close(),
                             Sub()
                                 Try
                                     Using lbl As New Label
                                         RemoteFileSync.DownloadAndConvertAccessLog("setpw-pass", outDir, work, url, Id, Pw, lbl)
                                     End Using
                                 Catch ex As ComponentModel.Win32Exception
                                 End Try
                             End Sub)
                Dim rows = IO.File.ReadAllLines(outDir & "faccess.CSV", Text.Encoding.GetEncoding("shift_jis"))
                Assert.Equal(3, rows.Length)
                Assert.StartsWith("結果,日付,時刻,IPAddress,CMD,種別,判定,FileID", rows(0))
                Assert.StartsWith("・,", rows(1))
                Assert.Contains("""127.0.0.1"",""FC01"",""01"",""T"",""ID_F1"",""1"",""Ex_"",""Ii_"",""00-11-22""", rows(1))
                Assert.EndsWith("""認証を行う""", rows(1))
                Assert.StartsWith("☆,", rows(2))
            End Sub)
    End Sub

    ''' <summary>The set-file import's date check asks the help server (HelpUrl) for the time; the proxy test fails once it is gone.</summary>
    <Fact>
    Public Sub TimeComesFromTheHelpServer()
        WithServer(
            Sub(port, data, work)
                AppSettings.ActiveOptions.HelpUrl = $"http://127.0.0.1:{port}/fcode"
                Dim detail As Object = ""
                Dim serverTime = New SystemClock().GetTimeWithRetry(False, detail)
                Assert.True(Math.Abs((serverTime - DateTime.Now).TotalMinutes) < 2, serverTime & " " & detail.ToString)
                ' server gone: the epoch date (the import then checks file dates), and a connection error
                AppSettings.ActiveOptions.HelpUrl = $"http://127.0.0.1:{FreePort()}/fcode"
                Assert.Equal(DateTime.Parse(SystemClock.EpochDateText), New SystemClock().GetTimeWithRetry())
                Dim msg As Object = ""
                Assert.True(New FileDownloader().DownloadWithTiming(0, "", "", "", "", msg) < 0)
            End Sub)
    End Sub

    ''' <summary>The proxy settings test and save the proxy choice; the help index is then fetched through it (.htm missing, .txt used) and builds the page URL;
    ''' without a server index the one beside the program serves; a share path keeps its leading \\.</summary>
    <Fact>
    Public Sub ProxyChoiceIsSavedAndHelpIndexFetchedThroughIt()
        WithServer(
            Sub(port, data, work)
                IO.Directory.CreateDirectory(IO.Path.Combine(data, "help", "fcode"))
                Try
                    TextCipher.LoadTables()      ' as Main does before LoadOptions
                    AppSettings.LoadOptions(AppSettings.ActiveOptions)
                    AppSettings.ActiveOptions.HelpUrl = $"http://127.0.0.1:{port}/fcode"
                    Dim mode = 1, host = "", user = "", pass = "", bypass = ""
                    Dim rtn = 0
                    Dim boxes As New List(Of String)
                    SettingsJobsTests.Answering(boxes,
                                 Sub(f)
                                     Dim dialog = CType(f, ProxySettingsForm)
                                     dialog.AddressTextBox.Text = "http://127.0.0.1"
                                     dialog.PortTextBox.Text = port.ToString
                                     ' after this tick: the test's result box needs the timer again
                                     dialog.BeginInvoke(New Action(Sub()
                                                                       dialog.ProxyTestButton.PerformClick()
                                                                       dialog.OkButton.PerformClick()
                                                                   End Sub))
                                 End Sub,
                                 Sub() rtn = HelpIndexConfig.EditHelpIndexSettings(mode, host, user, pass, bypass))
                    Assert.StartsWith("成功！", boxes.Single(Function(t) t <> "ProxySettingsForm"))
                    Assert.Equal(1, rtn)
                    Assert.Equal(2, AppSettings.ActiveOptions.SelectedIndex)
                    Assert.Equal($"http://127.0.0.1:{port}", AppSettings.ActiveOptions.LaunchArgs)
                    ' Reopened, the form splits the saved address at its last colon.
                    Dim shown = ""
                    SettingsJobsTests.Answering(boxes,
                                 Sub(f)
                                     Dim dialog = CType(f, ProxySettingsForm)
                                     shown = dialog.AddressTextBox.Text & " " & dialog.PortTextBox.Text
                                     dialog.Close()
                                 End Sub,
                                 Sub() HelpIndexConfig.EditHelpIndexSettings(mode, host, user, pass, bypass))
                    Assert.Equal($"http://127.0.0.1 {port}", shown)

                    Dim o = AppSettings.ActiveOptions
                    Dim help As HelpIndex = Nothing
                    For Each index In {"helpindex.htm", "helpindex.txt"}     ' an earlier .htm must not be reused
                        IO.File.WriteAllText(IO.Path.Combine(data, "help", "fcode", index),
                                             "' Miroza_Help_Index" & vbCrLf & "kihon_settei=pages/" & index & ".html" & vbCrLf)
                        help = New HelpIndex(o.HelpUrl, o.SelectedIndex, o.LaunchArgs, o.StartupScript, o.ShellMenuText, "")
                        ' the browser cannot be started here: that error box is closed
                        SettingsJobsTests.Answering(New List(Of String), Sub(f) f.Close(), Sub() help.DisplayHelp("kihon_settei", Nothing, ""))
                        IO.File.Delete(IO.Path.Combine(data, "help", "fcode", index))
                    Next
                    ' "http:/" is how ResolveParentSegments joins it; browsers read it as "http://"
                    Assert.Equal($"http:/127.0.0.1:{port}/fcode/pages/helpindex.txt.html", help.BuildHelpUrl("KIHON_SETTEI"))
                    Assert.Equal("", help.BuildHelpUrl("no_such_key"))
                    ' No index on the server: the one beside the program is read, and its pages open.
                    Dim besideProgram = Application.StartupPath & "/helpindex.txt"
                    IO.File.WriteAllText(besideProgram, "kihon_settei=pages/local.html" & vbCrLf)
                    Try
                        help = New HelpIndex(o.HelpUrl, o.SelectedIndex, o.LaunchArgs, o.StartupScript, o.ShellMenuText, "")
                        SettingsJobsTests.Answering(New List(Of String), Sub(f) f.Close(), Sub() help.DisplayHelp("kihon_settei", Nothing, ""))
                        Assert.Equal($"http:/127.0.0.1:{port}/fcode/pages/local.html", help.BuildHelpUrl("kihon_settei"))
                    Finally
                        IO.File.Delete(besideProgram)
                    End Try
                    ' A help folder on a share keeps its leading \\.
                    help = New HelpIndex("\\server\share\help")
                    help.ParseIndex("kihon_settei=pages\kihon.html")
                    Assert.Equal("\\server\share\help\pages\kihon.html", help.BuildHelpUrl("kihon_settei"))
                Finally
                    AppSettings.ClearStartupSettings()
                End Try
            End Sub)
    End Sub

End Class
