''' <summary>
''' Password-set files as the program runs them: ExportPasswordSets for ticked partners, then
''' ImportPasswordSetFile(path, True) as /F runs it. The sender's internet authentication is off
''' (its default), so no report goes to a server; with no time source the import checks file dates.
''' </summary>
Public Class PasswordSetFileTests

    Private Shared Function Import(path As String, typed As String, seen As List(Of String)) As Integer
        Dim result As Integer
        EngineTestSupport.AnswerDialogs(
            Function(f)
                Dim login = TryCast(f, PasswordForm)
                If login Is Nothing Then Return False
                login.PasswordBox.Text = typed
                login.OkButton.PerformClick()
                Return True
            End Function, seen, Sub() result = PasswordFileTransfer.ImportPasswordSetFile(path, True))
        Return result
    End Function

    ''' <summary>
    ''' The exported .Fx is refused on the PC that made it, by a free-edition (rank 1) system, when
    ''' damaged and with a wrong password; on another licensed PC with its password it registers the
    ''' partner, whose passwords then open a file the sender encrypted for that partner.
    ''' </summary>
    <Fact>
    Public Sub ExportedSetFileIsImportedOnlyOnAnotherPcWithItsPassword()
        EngineTestSupport.WithProgramState(
            Sub(dir)
                AppStartup.AuthRank = 3
                Dim key = AppSettings.PendingMessage, sjis = System.Text.Encoding.GetEncoding("shift_jis")
                Dim partner = EngineTestSupport.Register("取引先Ａ", "2401", 4, "相手pw1", "相手pw2")
                Dim files = EngineTestSupport.SourceFiles(dir)
                Dim logger As Logs.Logger = Nothing, seen As New List(Of String)
                Dim options As PasswordFileTransfer.PasswordSetOptions = Nothing
                EngineTestSupport.CreateFolders(dir & "\sent", dir & "\opened", dir & "\recv")
                PasswordFileTransfer.InitSetOptions(options)
                options.Password = "setpw77"
                logger.Start(True)
                EngineTestSupport.AnswerDialogs(Function(f) False, seen,
                    Sub()
                        Assert.Equal(2, Crypto.Encrypt(partner, files, dir & "\sent", "報告書.txt", logger))
                        Assert.Equal(1, PasswordFileTransfer.ExportPasswordSets({"取引先Ａ"}, options))
                    End Sub)
                Assert.Contains(seen, Function(t) t.StartsWith("MessageBox:") AndAlso t.Contains("setpw77"))
                Dim fx = AppStartup.PwSetDirectory & "\" & options.FileId & "\" & options.FileName & ".Fx"
                Assert.True(IO.File.Exists(fx))
                Assert.False(IO.File.Exists(IO.Path.ChangeExtension(fx, ".txt")))      ' no plain text left
                If New AppUtilities().GetMacAddressList(False) <> "" Then
                    Assert.Equal(0, Import(fx, "setpw77", seen))
                    Assert.Contains(seen, Function(t) t.Contains("同一マシン"))
                End If

                ' The file as another PC receives it (the sender's MAC list is not that PC's), saved in the user's folder.
                Assert.Equal(1, ArchiveApi.UnpackArchive(dir & "\recv", fx, key, key, Nothing, Nothing, Nothing, Nothing, Nothing))
                Dim txt = dir & "\recv\" & options.FileName & ".txt"
                Dim lines = IO.File.ReadAllLines(txt, sjis).Select(Function(l) If(l.StartsWith("//sys:MacAddress:"), "//sys:MacAddress:^|" & TextCipher.EncryptMarked("0A1B2C3D4E5F", ""), l))
                IO.File.WriteAllText(txt, String.Join(vbCrLf, lines) & vbCrLf, sjis)
                Dim received = IO.Path.GetDirectoryName(AppStartup.OutputDirectory) & "\" & options.FileName & ".Fx"
                Assert.Equal(1, ArchiveApi.PackFiles(received, {txt}, key, key, 1, "", "", Nothing, Nothing, Nothing, Nothing))
                Dim damaged = dir & "\recv\" & options.FileName & ".Fx"
                IO.File.WriteAllBytes(damaged, IO.File.ReadAllBytes(received).Take(60).ToArray())

                EngineTestSupport.UseMachine("OTHERPC")
                AppStartup.AuthRank = 1
                Assert.Equal(0, Import(received, "setpw77", seen))
                Assert.Contains(seen, Function(t) t.Contains("このランクのシステムは"))
                AppStartup.AuthRank = 3
                Assert.Equal(-1, Import(damaged, "setpw77", seen))
                Assert.Contains(seen, Function(t) t.Contains("復号エラー"))
                Assert.Equal(-1, Import(received, "setpw78", seen))
                Assert.Contains(seen, Function(t) t.Contains("パスワードが間違っている"))
                Dim imported As AppSettings.CodeEntry = Nothing
                AppSettings.LoadEntry(partner.EntryCode, imported)
                Assert.Equal("", imported.EntryCode)

                Assert.Equal(1, Import(received, "setpw77", seen))
                Assert.Contains(seen, Function(t) t.Contains("完了しました"))
                AppSettings.LoadOptions(AppSettings.ActiveOptions)
                AppSettings.LoadEntry(partner.EntryCode, imported)
                Assert.Equal({partner.EntryCode, "相手pw1", "相手pw2", "4"}, {imported.EntryCode, imported.PasswordText, imported.PasswordExtra, CStr(imported.CmpMode)})
                ' An imported partner is locked: its passwords and mode can't be changed.
                Assert.Equal(-1, AppSettings.ApplyCompressMode(imported, partner.EntryCode, 4, "相手pw1", "other"))
                Assert.Equal(1, Crypto.Decrypt(imported, dir & "\sent\報告書.Fx", dir & "\opened", logger))
                EngineTestSupport.AssertSameFiles(files, dir & "\opened")
            End Sub)
    End Sub

End Class
