''' <summary>
''' The SettingsForm jobs (詳細設定) and the dialogs it opens, run through their own handlers on a clean
''' store; modal windows are answered by a timer (message boxes: "Yes" when offered, else closed).
''' </summary>
Public Class SettingsJobsTests

    Private Const Flags As String = "Fcode"

    ''' <summary>Main's state for SettingsForm; the start-up flag, session key and log are put back afterwards.</summary>
    Friend Shared Sub WithSettings(body As Action(Of String))
        Dim session = AppStartup.ActiveSession, sessionKey = AppStartup.SessionKey, log = AppStartup.Log
        Try
            WithProgramState(
                Sub(dir)
                    AppStartup.ActiveSession = New HelpIndex("http://127.0.0.1:9/")
                    AppStartup.AuthRank = 1                 ' the free edition of a fresh install
                    AppStartup.Log = New DebugLogger(dir & "/Log.txt")
                    body(dir)
                End Sub)
        Finally
            AppStartup.Registry.WriteSetting(Flags, "nQ7Kj0", "dQihBeX7dW", "T3RbcdX69", "")
            AppStartup.ActiveSession = session
            AppStartup.SessionKey = sessionKey
            AppStartup.Log = log
        End Try
    End Sub

    ''' <summary>Runs body while every modal window seen on two ticks is answered: message boxes
    ''' (text to seen) get "Yes" if offered, else close; other forms go to answer (by name to seen).</summary>
    Friend Shared Sub Answering(seen As List(Of String), answer As Action(Of Form), body As Action)
        Dim ticks As New Dictionary(Of Form, Integer)
        Using t As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler t.Tick,
                Sub()
                    For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible).ToList()
                        ticks(f) = If(ticks.ContainsKey(f), ticks(f), 0) + 1
                        If ticks(f) <> 2 Then Continue For
                        Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        If text IsNot Nothing Then
                            seen.Add(CStr(text.GetValue(f)))
                            Dim yes = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "Yes")
                            If yes IsNot Nothing Then yes.PerformClick() Else f.Close()
                        Else
                            seen.Add(f.GetType().Name)
                            answer(f)
                        End If
                    Next
                End Sub
            t.Start()
            body()
        End Using
    End Sub

    ''' <summary>Answers PasswordSettingsForm2 with the new start-up password "pw-start-1" and PasswordForm
    ''' with typed(); other forms go to other.</summary>
    Private Shared Function StartupPasswordAnswer(typed As Func(Of String), other As Action(Of Form)) As Action(Of Form)
        Return Sub(f)
                   Dim pw2 = TryCast(f, PasswordSettingsForm2), pw = TryCast(f, PasswordForm)
                   If pw2 IsNot Nothing Then
                       pw2.NewPasswordBox.Text = "pw-start-1" : pw2.RetypePasswordBox.Text = "pw-start-1"
                       pw2.BeginInvoke(Sub() pw2.OkButton.PerformClick())
                   ElseIf pw IsNot Nothing Then
                       pw.PasswordBox.Text = typed()
                       pw.BeginInvoke(Sub() pw.OkButton.PerformClick())
                   Else
                       other(f)
                   End If
               End Sub
    End Function

    ''' <summary>Calls a private member of the form as its control would.</summary>
    Private Shared Function Run(form As Object, name As String, ParamArray args() As Object) As Object
        Dim m = form.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If args.Length = 0 AndAlso m.GetParameters().Length = 2 Then args = {Nothing, EventArgs.Empty}
        Return m.Invoke(form, args)
    End Function

    ''' <summary>
    ''' Start-up password set (flag "1", new session key, entries re-saved under it); default partner
    ''' saved then cleared, a locked one refused; list reordered; report only after the start-up
    ''' password, passwords in it (the closing Process.Start of the .txt fails on Mono); partner
    ''' deleted through DeleteDestinationForm; set-file export refused at rank 1 (nothing written).
    ''' </summary>
    <Fact>
    Public Sub PartnerJobsAndStartupPassword()
        WithSettings(
            Sub(dir)
                Register("花子", "2501", 1, "pw-hanako-1", "")
                Register("太郎", "2502", 1, "pw-taro-1", "")
                Dim seen As New List(Of String), typed = "pw-start-1"
                Dim form As New SettingsForm
                form.Show()
                Try
                    Answering(seen,
                        StartupPasswordAnswer(Function() typed,
                            Sub(f)
                                Dim del = CType(f, DeleteDestinationForm)
                                del.DeleteModeCombo.SelectedIndex = 0          ' all versions
                                del.BeginInvoke(Sub() del.DeleteButton.PerformClick())
                            End Sub),
                        Sub()
                            Run(form, "EditStartupPassword")
                            Assert.Equal("pw-start-1" & ChrW(8) & ChrW(11) & "TESTPC" & TextCipher.DecryptMarked(AppSettings.ProtectedBlobA, AppStartup.HashSalt), AppStartup.SessionKey)
                            Dim entry As New AppSettings.CodeEntry
                            AppSettings.LoadEntry("花子'2501", entry)
                            Assert.Equal("pw-hanako-1", entry.PasswordText)
                            Dim state As Cipher.CipherState = Nothing
                            Cipher.SetKey(state, AppStartup.MachineKey)
                            Assert.Equal("1", Cipher.DecryptText(state, CStr(AppStartup.Registry.ReadSetting(Flags, "nQ7Kj0", "dQihBeX7dW", "T3RbcdX69", "")), False, True))

                            form.MainTabControl.SelectedIndex = 1
                            form.FirstComboBox.SelectedIndex = form.FirstComboBox.Items.IndexOf("太郎'2502")
                            form.OptionThreeCheck.Checked = True
                            Assert.Equal(1, CInt(Run(form, "SaveDestination", "pw-taro-1", "")))
                            Dim def As New AppSettings.CodeEntry
                            ArchiveFacade.LoadSettings(def)
                            Assert.Equal("太郎'2502", def.EntryCode.Trim)
                            form.OptionThreeCheck.Checked = False
                            Run(form, "SaveDestination", "pw-taro-1", "")
                            def = New AppSettings.CodeEntry
                            ArchiveFacade.LoadSettings(def)
                            Assert.Equal("", def.EntryCode.Trim)
                            Assert.False(form.OptionThreeCheck.Checked)
                            Assert.Equal("デフォルト相手先： (無指定)", form.FirstLabel.Text)
                            ' A locked entry saved with another password is refused, and does not become the default.
                            Dim locked As New AppSettings.CodeEntry
                            AppSettings.LoadEntry("太郎'2502", locked)
                            locked.CmpTool = 7
                            AppSettings.SaveEntry(locked)
                            form.OptionThreeCheck.Checked = True
                            Assert.Equal(-1, CInt(Run(form, "SaveDestination", "other-pw", "")))
                            ArchiveFacade.LoadSettings(def)
                            Assert.Equal("", def.EntryCode.Trim)
                            form.OptionThreeCheck.Checked = False

                            form.MainTabControl.SelectedIndex = 4
                            Application.DoEvents()
                            Dim before = Split(AppSettings.ActiveOptions.OnlineBackupTargets.Trim, "~!")
                            form.MainDataGrid.CurrentCell = form.MainDataGrid.Rows(1).Cells(0)
                            Run(form, "OnMoveUpClick")
                            Run(form, "OnSaveListClick")
                            Assert.Equal({before(1), before(0)}.Concat(before.Skip(2)), Split(AppSettings.ActiveOptions.OnlineBackupTargets, "~!"))

                            Dim report = Function() IO.Directory.GetFiles(AppStartup.OutputDirectory, "Fcode_全設定_*.txt")
                            typed = "wrong"
                            Run(form, "ExportSettingsReport")
                            Assert.Empty(report())
                            typed = "pw-start-1"
                            Record.Exception(Sub() Run(form, "ExportSettingsReport"))
                            Dim text = IO.File.ReadAllText(Assert.Single(report()), System.Text.Encoding.GetEncoding("shift_jis"))
                            Assert.Contains("パスワ－ド１= pw-hanako-1", text)

                            Dim setFiles = Function() IO.Directory.GetFiles(AppStartup.PwSetDirectory, "*", IO.SearchOption.AllDirectories).Length
                            Dim count = setFiles()
                            Run(form, "CreateSettingsFile")
                            Assert.Equal(count, setFiles())

                            form.MainTabControl.SelectedIndex = 1
                            form.FirstComboBox.SelectedIndex = form.FirstComboBox.Items.IndexOf("花子'2501")
                            Run(form, "OnDeleteDestinationClick")
                        End Sub)
                Finally
                    form.Close()
                End Try
                Assert.Contains("パスワードが違います。", seen)
                AppSettings.LoadOptions(AppSettings.ActiveOptions)
                Assert.DoesNotContain("花子'2501", Split(AppSettings.ActiveOptions.OnlineBackupTargets, "~!"))
                Assert.Contains("太郎'2502", Split(AppSettings.ActiveOptions.OnlineBackupTargets, "~!"))
            End Sub)
    End Sub

    ''' <summary>
    ''' The command line with a start-up password set: /E /P asks it as a file start does; the right one writes the
    ''' partner's zip, three wrong ones give a failure code and write nothing.
    ''' </summary>
    <Fact>
    Public Sub CommandLinePartnerAsksTheStartupPassword()
        WithSettings(
            Sub(dir)
                Register("花子", "2501", 2, "pw-hanako-1", "")
                IO.File.WriteAllText(dir & "/doc.txt", "秘密の内容")
                Dim seen As New List(Of String), typed = "pw-start-1"
                Dim form As New SettingsForm
                form.Show()
                Try
                    Answering(seen, StartupPasswordAnswer(Function() typed, Nothing),
                        Sub()
                            Run(form, "EditStartupPassword")
                            Cipher.SetKey(AppSettings.CipherState, AppStartup.MachineKey)       ' as Main keys it
                            Assert.Equal(1, AppStartup.RunCommandLineMode(CommandLineTests.Options(1, "花子", {dir & "/doc.txt"}, dir & "/enc")))
                            typed = "wrong"
                            Assert.True(AppStartup.RunCommandLineMode(CommandLineTests.Options(1, "花子", {dir & "/doc.txt"}, dir & "/bad")) < 0)
                        End Sub)
                Finally
                    form.Close()
                End Try
                Assert.Equal(1, AppStartup.CheckArchiveType(dir & "/enc/doc.Zip"))
                Assert.Equal(2, seen.Where(Function(s) s.StartsWith("パスワードが違います。")).Count())
                Assert.False(IO.Directory.Exists(dir & "/bad"))
            End Sub)
    End Sub

    ''' <summary>The save buttons of each tab write what is on screen; LoadOptions reads it back.</summary>
    <Fact>
    Public Sub TabSaveButtonsPersistTheirFields()
        WithSettings(
            Sub(dir)
                Dim seen As New List(Of String)
                Dim form As New SettingsForm
                form.Show()
                Try
                    form.FifthTextBox.Text = "9"
                    form.SecondCheckBox.Checked = True
                    form.SecondTextBox.Text = dir
                    form.ServerBox.Text = "45"
                    form.NoteBox.Text = "6"
                    form.SeventhTextBox.Text = "txt;csv"
                    form.EighthTextBox.Text = "*.tmp"
                    form.SecurityModeCombo.SelectedIndex = 1 - AppSettings.ActiveOptions.BatProcessMode
                    Answering(seen, Sub(f) f.Close(),
                        Sub()
                            Run(form, "SaveSettings")
                            Run(form, "SaveBasicSettings")
                            Run(form, "SaveColorSettings")
                            Run(form, "SaveNameSettings")
                        End Sub)
                Finally
                    form.Close()
                End Try
                Dim o As AppSettings.CompressOptions
                AppSettings.LoadOptions(o)
                Assert.Equal({9, 45, 6, form.SecurityModeCombo.SelectedIndex}, {o.EncryptMode, o.DisplayColumns, o.RetryCount, o.BatProcessMode})
                Assert.Equal({dir, "txt;csv", "*.tmp"}, {o.CompressFolderPath, o.IncludedExtensions, o.ExcludedPatterns})
                Assert.Equal(4, seen.Count)
            End Sub)
    End Sub

    ''' <summary>
    ''' DoublePasswordForm with 相手先登録 ticked registers the typed partner; a zip's entries are
    ''' listed in ListPickerForm, a non-zip is refused, a column map picks fields; a release key is
    ''' refused, even the one that the blank placeholder tables would make for every name.
    ''' </summary>
    <Fact>
    Public Sub AdHocPartnerZipListingAndRefusedKey()
        WithSettings(
            Sub(dir)
                Dim dp As New DoublePasswordForm
                dp.Show()
                Try
                    dp.CompressModeCombo.SelectedIndex = 1                ' Zip (PW付)
                    dp.PasswordBox.Text = "pw-jiro-123" : dp.ReenterBox.Text = "pw-jiro-123"
                    dp.RegisterCheck.Checked = True
                    dp.PartnerNameBox.Text = "次郎" : dp.VersionBox.Text = "2503"
                    dp.OkButton.PerformClick()
                Finally
                    If Not dp.IsDisposed Then dp.Close()
                End Try
                Dim entry As New AppSettings.CodeEntry
                AppSettings.LoadEntry("次郎'2503", entry)
                Assert.Equal({"pw-jiro-123", "1"}, {entry.PasswordText, entry.CmpMode.ToString})

                Dim zip = dir & "/list.zip", rows As New List(Of String), seen As New List(Of String)
                Using z As New Ionic.Zip.ZipFile(System.Text.Encoding.GetEncoding("shift_jis"))      ' as ZipArchiver writes names
                    z.AddEntry("報告.txt", "本文")
                    z.AddEntry("b.bin", New Byte(999) {})
                    z.Save(zip)
                End Using
                Answering(seen,
                    Sub(f)
                        Dim picker = CType(f, ListPickerForm)
                        For r = 0 To picker.ResultGrid.RowCount - 1
                            rows.Add(CStr(picker.ResultGrid.Item(0, r).Value))
                        Next
                        picker.Close()
                    End Sub,
                    Sub()
                        Assert.Equal(1, ZipInfoViewer.ShowZipInfo(zip))
                        Assert.Equal(-1, ZipInfoViewer.ShowZipInfo(dir & "/list.txt"))
                    End Sub)
                Assert.Contains("報告.txt", rows)
                Assert.Contains("b.bin", rows)
                ' A column map may pick fewer fields than each line holds.
                Using grid As New DataGridView
                    Answering(seen, Nothing,
                        Sub() Assert.Equal(2, New CsvGridHelper().ImportCsvRecords(grid, {2, 0}, New String() {}, New String() {}, "a,b,c" & vbCrLf & "d,e,f", 1, 0, 1)))
                    Assert.Equal({"c", "a", "f", "d"}, {CStr(grid(0, 0).Value), CStr(grid(1, 0).Value), CStr(grid(0, 1).Value), CStr(grid(1, 1).Value)})
                End Using

                LicenseModule.Initialize("Fcode", "", "")
                Dim status = LicenseModule.GetStatusCode()
                Dim form As New SettingsForm
                form.Show()
                Try
                    Answering(seen,
                        Sub(f)
                            Dim k = CType(f, ReleaseKeyForm)
                            k.NameBox.Text = "Taro"
                            k.ReleaseKeyBox1.Text = "AAAA" : k.ReleaseKeyBox2.Text = "AAAA"
                            k.ReleaseKeyBox3.Text = "AAAA" : k.ReleaseKeyBox4.Text = "AAAA"
                            k.BeginInvoke(Sub() k.RegisterButton.PerformClick())
                        End Sub,
                        Sub() Run(form, "CheckLicense"))
                Finally
                    form.Close()
                End Try
                Assert.Contains(seen, Function(s) s.Contains("Taro") AndAlso s.Contains("AAAA"))
                Assert.Equal(status, LicenseModule.GetStatusCode())
            End Sub)
    End Sub

End Class
