Partial Module ArchiveFacade
    ''' <summary>
    ''' 起動時パスワード有り(T3RbcdX69 = "1")の時の相手先読込。
    ''' AppStartup.Main と同じく起動時パスワードを尋ね(3回間違いで失敗時刻を書込み、ロック中は尋ねない)、
    ''' セッションキーで AppSettings.CipherState を組み直して相手先を読む。
    ''' 戻り値 0 = Cancel・失敗、1 = 成功
    ''' </summary>
    Friend Function DecodeActionKey(ByVal entryCode As String, ByRef partner As AppSettings.CodeEntry) As Integer
        Const lockoutSeconds As Integer = 180     'AppStartup.LockoutSeconds と同じ
        Dim passwordDialog As PasswordForm
        Dim password As String
        Dim lockTime As String

        Cipher.SetKey(AppSettings.CipherState, AppStartup.MachineKey)
        lockTime = Cipher.DecryptText(AppSettings.CipherState, CStr(AppStartup.Registry.ReadSetting("Fcode", "nQ7Kj0", "dQihBeX7dW", "gxmD_MW9PrhM", "")), False, False)
        '　ロック中は Cancel 扱い(続く AppStartup.Main がロックを知らせる)
        If lockTime.Trim <> "" AndAlso utilities.ToUnixSeconds(System.DateTime.Now) - Val(lockTime) <= lockoutSeconds Then Return 0

        For failCount As Integer = 0 To 2
            passwordDialog = New PasswordForm
            passwordDialog.Title = "Fcode 無限鍵暗号"
            passwordDialog.Message = "起動時、パスワードを入力"
            passwordDialog.ShowDialog()
            password = passwordDialog.Password.Trim
            If passwordDialog.Result < 1 Then
                passwordDialog.Dispose()
                If failCount = 0 Then Return 0
                Exit For
            End If
            passwordDialog.Dispose()

            '　入力されたパスワードを生成キーに設定
            AppStartup.SessionKey = password & Chr(8) & Chr(11) & AppStartup.MachineName & TextCipher.DecryptMarked(AppSettings.ProtectedBlobA, AppStartup.HashSalt)
            Cipher.SetKey(AppSettings.CipherState, AppStartup.SessionKey)
            If password <> "" AndAlso Cipher.DecryptText(AppSettings.CipherState, CStr(AppStartup.Registry.ReadSetting("Fcode", "nQ7Kj0", "dQihBeX7dW", "aM80Eq7Gj", "")), False, False) = password Then
                AppSettings.LoadEntry(entryCode, partner)
                Return 1
            End If
            If failCount < 2 Then MessageBox.Show("パスワードが違います。" & (failCount + 1), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Next

        '　失敗書き込み(続く AppStartup.Main がロックを知らせる)
        Cipher.SetKey(AppSettings.CipherState, AppStartup.MachineKey)
        AppStartup.Registry.WriteSetting("Fcode", "nQ7Kj0", "dQihBeX7dW", "gxmD_MW9PrhM", Cipher.EncryptText(AppSettings.CipherState, utilities.ToUnixSeconds(System.DateTime.Now).ToString))
        Return 0
    End Function
End Module
