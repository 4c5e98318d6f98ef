''' <summary>
''' A clean settings store with one partner registered the way DoublePasswordForm's 相手先登録 does it,
''' output folders in a temp folder; module state is put back afterwards.
''' </summary>
Friend Module MainTestSupport

    Friend Sub WithPartner(code As String, mode As Integer, password As String, body As Action(Of String))
        Dim savedOptions = AppSettings.ActiveOptions
        Dim savedState = AppSettings.CipherState
        Dim savedOutput = AppStartup.OutputDirectory
        Dim savedLog = AppStartup.Log
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "main-" & Guid.NewGuid().ToString("N"))
        Try
            IO.Directory.CreateDirectory(dir & "/out")
            AppStartup.OutputDirectory = dir & "/out"
            AppStartup.Log = New DebugLogger(dir & "/Log.txt")
            TextCipher.LoadTables()                      ' as AppStartup.Main does first
            Cipher.SetKey(AppSettings.CipherState, "main-test-key")
            AppSettings.ClearSettings()
            AppSettings.ResetDataStore()
            AppSettings.LoadOptions(AppSettings.ActiveOptions)
            Dim entry As AppSettings.CodeEntry
            Assert.Equal(1, AppSettings.ApplyCompressMode(entry, code, mode, password, ""))
            ArchiveHelper.RemoveItem(AppSettings.ActiveOptions, code)
            AppSettings.SaveOptions(AppSettings.ActiveOptions)
            AppSettings.SaveEntry(entry)
            IO.File.WriteAllText(dir & "/doc.txt", "秘密の内容 " & code)
            body(dir)
        Finally
            AppSettings.ClearSettings()
            AppSettings.ResetDataStore()
            AppSettings.ActiveOptions = savedOptions
            AppSettings.CipherState = savedState
            AppStartup.OutputDirectory = savedOutput
            AppStartup.Log = savedLog
            Try
                IO.Directory.Delete(dir, True)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>The one file named doc.txt below folder, read back.</summary>
    Friend Function ExtractedText(folder As String) As String
        Return IO.File.ReadAllText(Assert.Single(IO.Directory.GetFiles(folder, "doc.txt", IO.SearchOption.AllDirectories)))
    End Function

End Module

Public Class MainWindowTests

    ''' <summary>
    ''' A file dropped on the main window with a registered partner selected is zipped with the
    ''' partner's password into the output folder; dropping that .Zip decrypts it with the same partner.
    ''' Zip(PWなし) is second in the list and zips without a password; 詳細設定 refills the method list.
    ''' </summary>
    <Fact>
    Public Sub DroppedFileIsEncryptedForThePartnerAndTheZipDecrypted()
        WithPartner("Taro'2401", 1, "pw-secret-1",
            Sub(dir)
                Using form As New ZipMainForm
                    form.Show()
                    Assert.Equal("標準設定", form.PartnerComboBox.Items(0))
                    form.PartnerComboBox.SelectedItem = "Taro'2401"
                    Assert.Equal(1, form.MethodComboBox.SelectedIndex)
                    Assert.False(form.MethodComboBox.Enabled)

                    Assert.True(form.ProcessFiles({dir & "/doc.txt"}) > 0)
                    Dim zip = dir & "/out/doc.Zip"
                    Assert.True(IO.File.Exists(zip))
                    Assert.Equal(1, AppStartup.CheckArchiveType(zip))     ' password protected

                    IO.File.Delete(dir & "/doc.txt")
                    Assert.True(form.ProcessFiles({zip}) > 0)
                    Assert.Equal("秘密の内容 Taro'2401", ExtractedText(dir & "/out"))

                    ' Zip(PWなし) (ZipNoPasswordMode 1), saved at start-up as AppStartup does: a plain zip.
                    Dim plain As AppSettings.CodeEntry = Nothing
                    AppSettings.ResetEntry(plain)
                    plain.EntryCode = AppSettings.ZipNoPwName : plain.CmpTool = 7
                    AppSettings.SaveEntry(plain)
                    Assert.Equal(AppSettings.ZipNoPwName, form.PartnerComboBox.Items(1))
                    form.PartnerComboBox.SelectedIndex = 1
                    IO.File.WriteAllText(dir & "/plain.txt", "平文")
                    Assert.True(form.ProcessFiles({dir & "/plain.txt"}) > 0)
                    Assert.Equal(0, AppStartup.CheckArchiveType(dir & "/out/plain.Zip"))

                    ' 詳細設定 → 動作設定 「無限鍵暗号」 → 登録 → 閉じる refills the method list.
                    SettingsJobsTests.Answering(New List(Of String),
                        Sub(f)
                            Dim settings = TryCast(f, SettingsForm)
                            If settings Is Nothing Then Return
                            settings.MainTabControl.SelectedTab = settings.FifthTabPage
                            settings.OptionTwoCheck.Checked = True
                            settings.BeginInvoke(Sub()
                                                     settings.NineteenthButton.PerformClick()
                                                     settings.Close()
                                                 End Sub)
                        End Sub,
                        Sub() form.SettingsButton.PerformClick())
                    Assert.Contains("無限鍵暗号", form.MethodComboBox.Items.Cast(Of String)())
                    form.Close()
                End Using
            End Sub)
    End Sub

End Class
