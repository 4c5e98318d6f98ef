''' <summary>
''' The settings store (AppSettings.SaveOptions/LoadOptions, SaveEntry/LoadEntry) through Cipher, keyed
''' as AppStartup.Main keys it: the machine key, or the session key built from the start-up password.
''' </summary>
Public Class SettingsStoreTests

    Private Const Flags As String = "Fcode"

    ' The session key exactly as AppStartup.Main builds it from the typed start-up password.
    Private Shared Function SessionKeyFor(password As String) As String
        Return password & Chr(8) & Chr(11) & AppStartup.MachineName & TextCipher.DecryptMarked(AppSettings.ProtectedBlobA, AppStartup.HashSalt)
    End Function

    Private Shared Function ReadFlag(valueName As String) As String
        Return CStr(AppStartup.Registry.ReadSetting(Flags, "nQ7Kj0", "dQihBeX7dW", valueName, ""))
    End Function

    Private Shared Sub WithCleanStore(body As Action)
        Dim savedOptions = AppSettings.ActiveOptions
        Dim savedState = AppSettings.CipherState
        Dim savedMachineKey = AppStartup.MachineKey
        Dim savedMachineName = AppStartup.MachineName
        Dim savedSessionKey = AppStartup.SessionKey
        Try
            TextCipher.LoadTables()      ' as AppStartup.Main does first: entry key names need the tables
            AppSettings.ClearStartupSettings()
            AppStartup.MachineName = "TESTPC"
            AppStartup.MachineKey = AppStartup.MachineName & TextCipher.DecryptMarked(AppSettings.ProtectedBlobA, AppStartup.HashSalt)
            Assert.True(LicenseStore.IsStoredCodeValid(), "option I/O is gated by IsStoredCodeValid: it must hold on an intact install")
            body()
        Finally
            AppSettings.ClearStartupSettings()      ' options, entries and the net-folder copy
            AppSettings.ActiveOptions = savedOptions
            AppSettings.CipherState = savedState
            AppStartup.MachineKey = savedMachineKey
            AppStartup.MachineName = savedMachineName
            AppStartup.SessionKey = savedSessionKey
            Cipher.SettingsDecryptFailed = False
            Cipher.LastDecryptFailed = False
            Cipher.ErrorFlag = False
        End Try
    End Sub

    ''' <summary>Options and a partner round-trip under a key; under any other key they are refused.</summary>
    <Fact>
    Public Sub OptionsAndEntriesRoundTripOnlyUnderTheirKey()
        WithCleanStore(
            Sub()
                For Each key In {AppStartup.MachineKey, SessionKeyFor("秘密pw1")}
                    AppSettings.ClearStartupSettings()
                    Cipher.SetKey(AppSettings.CipherState, key)
                    Dim options As AppSettings.CompressOptions
                    AppSettings.LoadOptions(options)      ' fresh store: defaults, no failure
                    Assert.False(Cipher.SettingsDecryptFailed)
                    options.NetFolderPath = "秘密pw1"
                    options.OnlineBackupTargets = "標準設定~!相手先Ａ"
                    options.TertiaryPath = "991231"
                    options.MaxFileSize = 1234567890123
                    AppSettings.SaveOptions(options)
                    Dim stored = ReadFlag("aM80Eq7Gj")
                    Dim entry As New AppSettings.CodeEntry With {.EntryCode = "相手先Ａ", .PasswordText = "pass 日本", .PasswordExtra = "x~!y",
                                                                  .CmpMode = 3, .CmpFlag = 1, .ExpiryDate = 20301231, .CheckCount = 5}
                    AppSettings.SaveEntry(entry)

                    ' Same text and key give the same stored text (set files are read on other PCs).
                    Dim again As Cipher.CipherState
                    Cipher.SetKey(again, key)
                    Assert.Equal(stored, Cipher.EncryptText(again, "秘密pw1"))
                    Assert.NotEqual("秘密pw1", stored)

                    Dim back As AppSettings.CompressOptions
                    AppSettings.LoadOptions(back)
                    Assert.False(Cipher.SettingsDecryptFailed)
                    Assert.Equal("秘密pw1", back.NetFolderPath)
                    Assert.Equal("991231", back.TertiaryPath)
                    Assert.Equal(1234567890123L, back.MaxFileSize)
                    Assert.Equal("秘密pw1", AppSettings.LoadNetFolder())
                    Dim loaded As AppSettings.CodeEntry
                    AppSettings.LoadEntry("相手先Ａ", loaded)
                    Assert.Equal({"相手先Ａ", "pass 日本", "x~!y"}, {loaded.EntryCode, loaded.PasswordText, loaded.PasswordExtra})
                    Assert.Equal({3, 1, 20301231, 5}, {loaded.CmpMode, loaded.CmpFlag, loaded.ExpiryDate, loaded.CheckCount})

                    ' Another key (another PC, a wrong password): nothing decodes and LoadOptions reports it.
                    Cipher.SetKey(AppSettings.CipherState, key & "x")
                    AppSettings.LoadOptions(back)
                    Assert.True(Cipher.SettingsDecryptFailed)
                    Assert.Equal("", back.NetFolderPath)
                    Assert.Equal("", back.TertiaryPath)
                    AppSettings.LoadEntry("相手先Ａ", loaded)
                    Assert.Equal({"", "", ""}, {loaded.EntryCode, loaded.PasswordText, loaded.PasswordExtra})
                    ' A damaged stored value is refused the same way, without an exception.
                    Cipher.SetKey(AppSettings.CipherState, key)
                    AppStartup.Registry.WriteSetting(Flags, "nQ7Kj0", "dQihBeX7dW", "aM80Eq7Gj", stored.Substring(0, stored.Length - 4) & "AAA=")
                    AppSettings.LoadOptions(back)
                    Assert.True(Cipher.SettingsDecryptFailed)
                    Assert.Equal("", back.NetFolderPath)
                Next
            End Sub)
    End Sub

    ''' <summary>
    ''' The start-up values as AppStartup.Main reads them: an empty flag (fresh install) is no failure;
    ''' the flag "1" written as SettingsForm writes it reads back under the machine key; the stored
    ''' password decodes only under the session key of the right password; a flag from another PC fails.
    ''' </summary>
    <Fact>
    Public Sub StartupFlagAndPasswordAreReadAsAppStartupExpects()
        WithCleanStore(
            Sub()
                Cipher.SetKey(AppSettings.CipherState, AppStartup.MachineKey)
                Cipher.LastDecryptFailed = True
                Assert.Equal("", Cipher.DecryptText(AppSettings.CipherState, ReadFlag("T3RbcdX69"), Cipher.LastDecryptFailed, True))
                Assert.False(Cipher.LastDecryptFailed)      ' else every fresh start resets and exits

                ' SettingsForm: flag "1" under the machine key, options under the new session key.
                Cipher.Initialize(AppSettings.CipherState, AppStartup.MachineKey)
                AppStartup.Registry.WriteSetting(Flags, "nQ7Kj0", "dQihBeX7dW", "T3RbcdX69", Cipher.Encrypt(AppSettings.CipherState, "1"))
                Cipher.Initialize(AppSettings.CipherState, SessionKeyFor("pw-123"))
                Dim options As AppSettings.CompressOptions
                AppSettings.LoadOptions(options)
                options.NetFolderPath = "pw-123"
                AppSettings.SaveOptions(options)

                ' AppStartup: flag under the machine key, then the typed password's session key.
                Cipher.SetKey(AppSettings.CipherState, AppStartup.MachineKey)
                Assert.Equal("1", Cipher.DecryptText(AppSettings.CipherState, ReadFlag("T3RbcdX69"), Cipher.LastDecryptFailed, True))
                Assert.False(Cipher.LastDecryptFailed)
                Cipher.SetKey(AppSettings.CipherState, SessionKeyFor("pw-124"))
                Assert.Equal("", Cipher.DecryptText(AppSettings.CipherState, ReadFlag("aM80Eq7Gj"), Cipher.LastDecryptFailed, True))
                Assert.True(Cipher.LastDecryptFailed)
                ' resetFlag False keeps an earlier failure; True starts afresh.
                Cipher.SetKey(AppSettings.CipherState, SessionKeyFor("pw-123"))
                Assert.Equal("pw-123", Cipher.DecryptText(AppSettings.CipherState, ReadFlag("aM80Eq7Gj"), Cipher.LastDecryptFailed, False))
                Assert.True(Cipher.LastDecryptFailed)
                Cipher.DecryptText(AppSettings.CipherState, ReadFlag("aM80Eq7Gj"), Cipher.LastDecryptFailed, True)
                Assert.False(Cipher.LastDecryptFailed)

                ' The flag read on another PC (another machine key) is a failure: AppStartup resets.
                Cipher.SetKey(AppSettings.CipherState, "OTHERPC" & TextCipher.DecryptMarked(AppSettings.ProtectedBlobA, AppStartup.HashSalt))
                Assert.False(Cipher.VerifyText(AppSettings.CipherState, ReadFlag("T3RbcdX69")))
                Cipher.DecryptText(AppSettings.CipherState, ReadFlag("T3RbcdX69"), Cipher.LastDecryptFailed, True)
                Assert.True(Cipher.LastDecryptFailed)
            End Sub)
    End Sub
End Class
