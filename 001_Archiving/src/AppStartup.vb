' Runs one launch of a Windows archiving and encryption tool: Main blocks a second instance,
' checks the platform and license, derives a per-machine cipher key, asks for a startup password
' when one is configured, then prepares folders and shows ZipMainForm. Main writes the public
' fields here (directories, MachineKey, SessionKey, AuthRank), and the rest of the program reads
' them after it. Every registry value goes through Cipher, so Cipher.SetKey must hold the right
' key (MachineKey or the password-derived SessionKey) before each read or write. The other members
' parse arguments, restart or reset the app, and map cipher combo box positions.
Imports System.IO


Partial Module AppStartup

    Public Const CompanyName = "Miroza"
    ''' <summary>
    ''' Created in Main under DataDirectory\Log.txt; any call to Log before that point finds
    ''' Nothing.
    ''' </summary>
    Public Log As DebugLogger

    ' デフォルトのキー
    Private Const CipherTextOne = "LvcCWdgeLNQS"
    Private Const CipherTextTwo = "iNnA57vUsIzQ376Yog=="


    '暗号鍵キー取り扱い

    Public Const CipherTextThree As String = "KfDZV8sOJrzwU8rcE7npR7zh"
    Public Const CipherTextFour As String = "nda92JfXpqHR1A=="
    Public Const CipherTextFive As String = "KfDcV8oJJrsnU8neE7kFR7zWVNHXE/n7S/3d"
    Public Const CipherTextSix As String = "iM6+1rfUkqvL2LCX"

    ' 戻り値
    Private Const ResultAlreadyRunning = -11 '   2重起動
    Private Const ResultUnsupported = -12 '  2000/Xp
    Private Const ResultLockedOut = -13 ' パスワード複数回間違い
    Private Const ResultRestart = -14 ' 再起動
    Private Const ResultPasswordRetryOver = -15 ' パスワード入力3回間違い

    Private Const ResultPasswordWriteError = -19 ' パスワード設定の書き込み失敗
    Private Const ResultMailWriteError = -20 ' メール設定の書き込み失敗
    Private Const ResultSystemWriteError = -21 ' システム設定の書き込み失敗
    Private Const ResultStartupCipherError = -22 '  起動暗号化失敗

    ' その他
    Private Const ResultPasswordNotSet = -23 '  パスワードの設定を行わなかった（初期化されたのかどうか）
    Private Const ResultLicenseIncomplete = -24 ' ライセンスキーの設定未完
    Private Const ResultPasswordIncomplete = -25 ' パスワード設定未完
    Private Const ResultTrialError = -26 ' 試用期間に問題

    ' 秒
    Private Const LockoutSeconds = 180

    ''' <summary>
    ''' Built in Main just before the main form opens, from the help-related fields of
    ''' ActiveOptions.
    ''' </summary>
    Public ActiveSession As HelpIndex

    Public Const ProductHomeUrl As String = "http://help.example/fcode"
    Public Const IndexName As String = "index"
    Public Const KantanKey As String = "kantan"
    Public Const QaKey As String = "QA"
    Public Const HistoryKey As String = "history"

    Public Const AiteSakiKey As String = "aitesaki"
    Public Const SetupCustomerByPwKey As String = "setup_customer_bypw"
    Public Const BasicSettingKey As String = "kihon_settei"
    Public Const ExceptionKey As String = "Zyogai"
    Public Const MenuBarKey As String = "menubar"
    Public Const MakeSettingFileKey As String = "make_settingfile"

    Public Const SettingFileKey As String = "SettingFile"
    Public Const SetPwOverviewKey As String = "SetPw_Gaiyou"
    Public Const SetPwScreenKey As String = "SetPw_Screen"
    Public Const SetPwServerKey As String = "SetPw_Server"
    Public Const SetPwPermitKey As String = "SetPw_kyoka"
    Public Const SetPwAccessKey As String = "SetPw_Access"
    Public Const CompressTypeKey As String = "CmpressType"
    Public Const ProxyHelpKey As String = "ProxyHelp"

    ''' <summary>
    ''' Starts with a backslash because it is appended directly to a desktop folder path in
    ''' RefreshDesktopShortcuts.
    ''' </summary>
    Private Const ShortcutFileName As String = "\Fcode.lnk"
    ''' <summary>
    ''' Sentinel value: at exit Main deletes DoubleCipherDirectory only when it no longer equals
    ''' this default, which happens after CopyToDoubleCipherDirectory has pointed it under the
    ''' output folder.
    ''' </summary>
    Private Const DefaultDoubleCipherDirectory As String = "c:\tmp\DoubleCipher\"


    ''' <summary>
    ''' All encrypted settings below are read and written through this object with the same section
    ''' and key names, so the reads in Main and the writes after a failed login meet in the same
    ''' slot.
    ''' </summary>
    Public Registry As New RegistrySettings(CompanyName, "")

    Public ProductVersion As String = ""
    Public WorkRootDirectory As String = ""
    Public WorkDirectory As String = ""
    Public OutputDirectory As String = ""
    Public PwSetDirectory As String = ""
    Public PwSetLogDirectory As String = ""
    Public DataDirectory As String = ""
    Public MachineKey As String = ""
    Public SessionKey As String = ""
    Public StartupFlag As String = ""
    Public AuthRank As Integer = 0
    Public IonicZipPresent As Boolean = False
    ''' <summary>
    ''' Stays at -9 until Main stores LicenseModule.GetStatusCode; the trial branch may then
    ''' overwrite it with StatusActive.
    ''' </summary>
    Public AuthLevel As Integer = -9
    Public MachineName As String = ""
    Public MachineInfoReady As Boolean = False
    ''' <summary>
    ''' Main compares this with 0 to decide whether to run PrepareDoubleCipher; any value above 0
    ''' triggers it.
    ''' </summary>
    Public StartupMode As Integer = -1
    Public RetryCount As Integer = -1
    Public SetupState As Integer = 1
    ''' <summary>
    ''' Passed to TextCipher.DecryptMarked to unwrap ProtectedBlobA and ProtectedBlobC; the
    ''' unwrapped ProtectedBlobA text is appended to the machine name to form every machine and
    ''' session key.
    ''' </summary>
    Public HashSalt As String = "O6882d7DQE24dhjH7MjN2EZeqmWI02sxuvssM+FNRw0xDLS7u6cCI+XTS/acgeRuQXtYVcL"

    Private NoticeTextOne As String = "NSntYwQBY1lP9OgcycZK8e5YkTb+51vq/WDK5lDaAFD9Hk/tAo1EAPFc/tE="
    Private NoticeTextTwo As String = "Ke7kV8kTJrz/U8rgE7gRR7zhVNHpE/cOS/qyR+/+O+8dWO8VKe8OJ9QYKLcURQ7cTO32TeUZM+IHSdcqUOzbWObWG8TmFfvQUNIyK+bcHOjy"
    Private NoticeTextThree As String = "KxvaWc0NJroWV8ntE7biSfS7V/HNE/f0S/y9R+/jO+4NWO0SKe/nJ9T3J74cQvHKTO32TeU4MdTxRNTv"

    ''' <summary>
    ''' Shared helper instances used by Main and the helper methods for waiting, machine identity,
    ''' folders and shortcuts.
    ''' </summary>
    Dim Utilities As New AppUtilities
    Dim Files As New FileManager

    Public DoubleCipherDirectory As String = DefaultDoubleCipherDirectory

    ''' <summary>
    ''' STAThread is needed because Main shows WinForms dialogs and message boxes directly on this
    ''' thread.
    ''' </summary>
    <STAThread()>
    Public Function Main() As Integer


        Dim args() As String
        Dim diskSerials() As String
        Dim savedMode As Integer

        Dim ionicPath As String
        Dim logPath As String
        Dim datPattern As String
        Dim waitStart As Boolean

        Dim mainForm As ZipMainForm
        Dim processName As String
        Dim result As Integer = 0
        Dim entry As AppSettings.CodeEntry
        Dim version As Version
        Dim password As String
        Dim argIndex As Integer
        Dim userKeyB As String
        Dim userKeyA As String
        Dim registered As Boolean
        Dim machineList As String
        Dim matched As Boolean
        Dim storedCheck As String
        Dim serialIndex As Integer
        Dim lockTime As String
        Dim failCount As Integer
        Dim nowSeconds As Long
        Dim dialogResultValue As Integer
        Dim passwordDialog As PasswordForm
        Dim attempt As Integer
        Dim failTimeA As String
        Dim failTimeB As String
        Dim resetAnswer As Integer
        Dim netFolder As String
        Dim folderError As Exception
        Dim associateAnswer As Integer
        Dim associated As Boolean
        Dim deleteError As Exception
        Dim killError As Exception

        ' Cleared before the first decryption so that the check after reading the startup flag
        ' sees only this run's result.
        Cipher.LastDecryptFailed = False

        args = Environment.GetCommandLineArgs

        waitStart = False

        ' A "/W" argument in any case waits one second while pumping messages. RestartWithMessage
        ' and ResetRegistryWithConfirm relaunch with "/W", and this wait comes before the
        ' duplicate-process check, so the old instance has time to exit and the new copy is not
        ' rejected.
        If args.Length > 1 Then '引数が１つ目の場合の処理

            For argIndex = 0 To args.Length - 1
                If args(argIndex).ToUpper = "/W" Then
                    waitStart = True
                    Exit For
                End If
            Next
            If waitStart Then
                '少し待って起動（レジストリを書いている場合があるため）
                Utilities.WaitWithMessagePump(1000)
            End If

        End If

        '　２重起動対策

        processName = Process.GetCurrentProcess.ProcessName

        ' Counts processes that share this process's name; more than one means another copy is
        ' running. The Visual Studio hosting process name is let through via L00 so debugging
        ' still works.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            '実行中の場合
            If processName = "Fcode.vshost" Then
                GoTo L00
            End If
            MessageBox.Show("２重起動はできません。")
            Return ResultAlreadyRunning
        End If

L00:
        ' WindowsXp, 2000以下,64bit は使用できない

        If LicenseStore.CheckLicense(0) = False Then
            SetupState = 1

            MessageBox.Show(TextCipher.DecryptDefault(NoticeTextOne) & vbCrLf & vbCrLf & TextCipher.DecryptDefault(NoticeTextTwo) & vbCrLf & vbCrLf & TextCipher.DecryptDefault(NoticeTextThree) & vbCrLf,
                                "", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return ResultUnsupported
        Else
            SetupState = 0
        End If

        ' The data folder under the roaming application data folder holds the log file;
        ' GetLatestFileDate also scans it.
        DataDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & CompanyName & "\Fcode"

        logPath = DataDirectory & "\" & "Log.txt"

        Log = New DebugLogger(logPath)

        '確認用に保持

        savedMode = StartupMode

        '初期設定
        TextCipher.LoadTables()

        ' ログ出力

        Log.AppendAndFlush(0, "")   '   ログ出力開始

        '各種環境値を取得

        '　ソフトウェアのバージョン
        version = My.Application.Info.Version

        ProductVersion = version.Major & ". " & version.Minor & ". " & version.Build & ". " & version.Revision

        '　ランク取得
        AuthRank = ArchiveApi.GetOperationState()
        '　ランク起動秘密鍵取得
        ArchiveApi.RefreshEntropy()


        '　ソフトウェア初期実行
        LicenseModule.Initialize("Fcode", "", "")

        '　認証レベル

        AuthLevel = LicenseModule.GetStatusCode()
        Log.AppendAndFlush(0, "認証レベル= " & AuthLevel)


        ' Chooses by license status. Above trial, a rank of 3 or more plus a user-name match sets
        ' state 4 or 2. Below trial, a rank of 4 or less sets state 1 and treats the license as
        ' active. A higher rank parses the command line and, without a /F setting file, asks for
        ' registration and ends the process if it is refused.
        If AuthLevel > LicenseModule.StatusTrial Then

            userKeyA = TextCipher.DecryptDefault("")
            userKeyB = TextCipher.DecryptDefault("")

            ' ① 正しい認証アルファベットの場合
            If AuthLevel > LicenseModule.StatusTrial And AuthRank >= 3 And (userKeyA = LicenseModule.GetUserName() Or userKeyB = LicenseModule.GetUserName()) Then

                ' The two checks run one after the other, so when both hold, the later
                ' SetOperationState(2) is the state that remains.
                ArchiveApi.SetOperationState(4)

            End If


            ' ② 誤った認証アルファベットが登録されている場合

            If AuthLevel > LicenseModule.StatusTrial And AuthRank >= 3 And (TextCipher.DecryptDefault("") = LicenseModule.GetUserName() Or TextCipher.DecryptDefault("") = LicenseModule.GetUserName()) Then

                ArchiveApi.SetOperationState(2)

            End If

        ElseIf AuthLevel = LicenseModule.StatusTrial Then

            ' ③　旧キー認証済（アルファベット）　の場合：

            If AuthLevel > LicenseModule.StatusTrial And AuthRank >= 3 And (TextCipher.DecryptDefault("") = LicenseModule.GetUserName() Or TextCipher.DecryptDefault("") = LicenseModule.GetUserName()) Then

                ArchiveApi.SetOperationState(2)

            End If

        Else
            '　体験版の場合

            If AuthRank <= 4 Then
                ArchiveApi.SetOperationState(1)

                AuthLevel = LicenseModule.StatusActive

            Else

                ' ParseCommandLine resets ExtraSettings first, so Comment is non-empty only when a
                ' /F argument was given.
                result = ParseCommandLine(AppSettings.ExtraSettings)

                If AppSettings.ExtraSettings.Comment.Trim = "" Then

                    registered = False

                    registered = False

                    ' If registration is refused, End stops the process at once, so Main's
                    ' finishing steps and return codes are skipped.
                    registered = LicenseModule.Register("試用期間が過ぎました。", "継続して使用する場合、登録をお願い致します。")
                    If registered = False Then
                        End
                    End If


                End If

            End If

        End If


        AuthRank = ArchiveApi.GetOperationState()

        Log.AppendAndFlush(0, "")


        MachineInfoReady = False

        ' Chooses the machine identity. Without disk serials it uses the MAC address, or the
        ' Windows machine name if that is empty. With serials, each trimmed serial is tried as the
        ' key until the stored startup flag verifies. For example, with serials "A1" and "B2" and
        ' the flag encrypted under "B2", the first try fails and MachineName ends as "B2".
        diskSerials = Utilities.GetAllDiskSerials()

        If diskSerials Is Nothing Then

            MachineName = Utilities.GetMacAddress()

            If MachineName = "" Then
                MachineName = System.Environment.MachineName
            End If

            MachineKey = MachineName & TextCipher.DecryptMarked(AppSettings.ProtectedBlobA, HashSalt)

            Cipher.SetKey(AppSettings.CipherState, MachineKey)

        Else

            machineList = ""
            matched = False

            For serialIndex = 0 To diskSerials.Length - 1

                MachineName = diskSerials(serialIndex).Trim

                '重複追録

                machineList = machineList & MachineName & ", "

                MachineKey = MachineName & TextCipher.DecryptMarked(AppSettings.ProtectedBlobA, HashSalt)

                Cipher.SetKey(AppSettings.CipherState, MachineKey)

                ' This is the same encrypted slot that is decrypted into StartupFlag below, so a
                ' serial matches only if the flag was written under that serial's key.
                storedCheck = Registry.ReadSetting("Fcode",
                                "nQ7Kj0", "dQihBeX7dW",
                                "T3RbcdX69",
                                "")

                matched = Cipher.VerifyText(AppSettings.CipherState, storedCheck)
                If matched Then
                    Exit For
                End If

            Next

            ' If no serial verifies, the Windows machine name becomes the key. Settings written
            ' under another identity then fail to decrypt, which leads to the reset path below.
            If matched = False Then

                MachineName = System.Environment.MachineName
                MachineKey = MachineName & TextCipher.DecryptMarked(AppSettings.ProtectedBlobA, HashSalt)

                Cipher.SetKey(AppSettings.CipherState, MachineKey)

            End If

        End If

        ' 解除キー取得

        Log.AppendAndFlush(0, "マシン情報取得 終了 Rank=" & ArchiveApi.GetOperationState())

        ' ParseCommandLine returns LicenseVersion: 1 for /E, 2 for /D, otherwise 0. A positive
        ' value runs command-line mode and returns its result, skipping the password and the UI.
        ' Otherwise, plain file arguments without /F go to ProcessArchive; any result but 7 ends
        ' the process.
        result = ParseCommandLine(AppSettings.ExtraSettings)
        If result > 0 Then
            ArchiveApi.RefreshEntropy()
            result = RunCommandLineMode(AppSettings.ExtraSettings)
            Return result
        Else
            If AppSettings.ExtraSettings.Comment.Trim = "" Then
                If AppSettings.ExtraSettings.FeatureList IsNot Nothing AndAlso AppSettings.ExtraSettings.FeatureList.Length > 0 Then

                    result = ArchiveFacade.ProcessArchive(AppSettings.ExtraSettings)

                    If result <> 7 Then
                        End
                    End If

                    ' The cipher key is set back to MachineKey after ProcessArchive, before the
                    ' registry reads that follow.
                    Cipher.SetKey(AppSettings.CipherState, MachineKey)

                End If
            End If
        End If

        ArchiveApi.RefreshEntropy()

        Log.AppendAndFlush(0, "")  ' 強制設定変更

        password = ""

        ' Decrypts the startup flag under the machine key. If decryption fails, all settings are
        ' reset and Main returns ResultRestart, so the user sets things up again on the next
        ' launch.
        StartupFlag = Cipher.DecryptText(AppSettings.CipherState, Registry.ReadSetting("Fcode", "nQ7Kj0", "dQihBeX7dW", "T3RbcdX69", ""), Cipher.LastDecryptFailed, True)

        If Cipher.LastDecryptFailed Then
            MessageBox.Show("一端、設定を初期化します。" & vbCrLf & vbCrLf & "再起動後、もう一度、セットして下さい。",
                            "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            result = ResetSettings()

            MessageBox.Show("いったん、終了します。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Return ResultRestart

        End If

        ' Any flag other than "1" means no startup password: the session key is just the machine
        ' key, and the password dialog is skipped.
        If StartupFlag.Trim <> "1" Then
            SessionKey = MachineKey
            AppSettings.RemoveOnlineBackup(AppSettings.ActiveOptions)
        Else
            '　起動暗号化解除キーの読込（解除キー暗号化解除）
            lockTime = Cipher.DecryptText(AppSettings.CipherState, Registry.ReadSetting("Fcode", "nQ7Kj0", "dQihBeX7dW", "gxmD_MW9PrhM", ""), False, False)

            '　空白（まだない）の場合
            If lockTime.Trim = "" Then
                '　キー未取得

            Else
                '　解除キー起動暗号化解除

                nowSeconds = Utilities.ToUnixSeconds(System.DateTime.Now)
                If nowSeconds - Val(lockTime) > LockoutSeconds Then
                    GoTo L9 '　起動可
                End If

                MessageBox.Show("パスワードを連続して間違いました。" & vbCrLf & vbCrLf &
                                (LockoutSeconds \ 60).ToString & " 分経ってから、もう一度、お願いします。",
                                    "", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Return ResultLockedOut

            End If

L9:

            failCount = 0
            ' The loop bound is never reached in practice: a third wrong password, a cancel or a
            ' reset request returns from Main, and a correct password leaves the loop. At most
            ' three password attempts happen per launch.
            For attempt = 0 To 10

                passwordDialog = New PasswordForm

                passwordDialog.ShowReset = True
                passwordDialog.Title = "Fcode 無限鍵暗号"
                passwordDialog.Message = "起動時、パスワードを入力"

                ' A stored value above 100 is taken as a real failure timestamp rather than "0" or
                ' empty, and is shown as local time in MM/dd HH:mm:ss.
                If Val(lockTime) > 100 Then
                    ' 失敗書き込み形跡があり
                    passwordDialog.IsError = True
                    passwordDialog.Message = "前回、ログインに失敗。"
                    passwordDialog.SubMessage = "日時：" & Utilities.FromUnixSeconds(CLng(lockTime)).ToString("MM/dd HH:mm:ss")
                End If

                passwordDialog.ShowDialog()

                dialogResultValue = passwordDialog.Result

                ' A result below 1 is a cancel. If at least one wrong password was typed this
                ' session, the current time is written to the lockout slot under MachineKey, the
                ' same key used to read it at the next launch.
                If dialogResultValue < 1 Then

                    If failCount > 0 Then
                        '　失敗書き込み
                        Cipher.SetKey(AppSettings.CipherState, MachineKey)
                        failTimeA = Utilities.ToUnixSeconds(System.DateTime.Now).ToString
                        Registry.WriteSetting("Fcode", "nQ7Kj0", "dQihBeX7dW", "gxmD_MW9PrhM", Cipher.EncryptText(AppSettings.CipherState, failTimeA.Trim))

                    End If
                    passwordDialog.Dispose()
                    Return ResultRestart
                End If

                password = passwordDialog.Password.Trim

                passwordDialog.Dispose()

                ' Results 1 to 8 are password entries; 9 or more is the reset request offered
                ' because ShowReset is True.
                If dialogResultValue < 9 Then

                    '　入力されたパスワードを生成キーに設定
                    SessionKey = password.Trim & Chr(8) & Chr(11) & MachineName & TextCipher.DecryptMarked(AppSettings.ProtectedBlobA, HashSalt)

                    Cipher.SetKey(AppSettings.CipherState, SessionKey)

                    '　起動暗号化解除キーの読込（解除キー暗号化解除）
                    AppSettings.ActiveOptions.NetFolderPath = Cipher.DecryptText(AppSettings.CipherState, Registry.ReadSetting("Fcode", "nQ7Kj0", "dQihBeX7dW", "aM80Eq7Gj", ""), False, False)

                    ' An empty decryption counts as a failure too, so a missing check value can
                    ' never match. The decrypted text stays in NetFolderPath and is compared with
                    ' LoadNetFolder later in Main.
                    If AppSettings.ActiveOptions.NetFolderPath.Trim = "" Or AppSettings.ActiveOptions.NetFolderPath <> password Then

                        failCount += 1

                        ' The first and second misses show the running count and pause 500 ms; the
                        ' third writes the failure time and returns ResultPasswordRetryOver.
                        If failCount < 3 Then
                            MessageBox.Show("パスワードが違います。" & failCount, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ' 500ms 待機
                            Utilities.WaitWithMessagePump(500)
                        Else

                            '　失敗３回書き込み
                            MessageBox.Show("パスワードを３回間違えました。" & vbCrLf & "終了します。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ' The key is switched back to MachineKey before writing, because the
                            ' lockout slot is read under the machine key, not the session key.
                            Cipher.SetKey(AppSettings.CipherState, MachineKey)
                            failTimeB = Utilities.ToUnixSeconds(System.DateTime.Now).ToString
                            Registry.WriteSetting("Fcode", "nQ7Kj0", "dQihBeX7dW", "gxmD_MW9PrhM", Cipher.EncryptText(AppSettings.CipherState, failTimeB.Trim))
                            Return ResultPasswordRetryOver
                        End If

                    Else
                        Exit For
                    End If

                Else
                    ' Asks before resetting; whether or not the user agrees, Main returns
                    ' ResultRestart.
                    resetAnswer = MessageBox.Show("システム設定を、リセットしますか。" & vbCrLf & vbCrLf & "注）登録された情報が全て、初期化されます。", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If resetAnswer = DialogResult.Yes Then
                        result = ResetSettings()
                        MessageBox.Show("いったん、終了します。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    Return ResultRestart
                End If

            Next

            Log.AppendAndFlush(0, "")

            AppSettings.RemoveOnlineBackup(AppSettings.ActiveOptions)

        End If

        ' After a successful start, "0" is written to the lockout slot under the current key,
        ' ready for the next launch's lockout check.
        Registry.WriteSetting("Fcode", "nQ7Kj0", "dQihBeX7dW", "gxmD_MW9PrhM", Cipher.EncryptText(AppSettings.CipherState, "0"))

        '　システム設定読込（システム設定の解除）

        '　色設定
        AppSettings.HeaderBackColor = System.Drawing.Color.FromArgb(AppSettings.ActiveOptions.MenuBarForeRed, AppSettings.ActiveOptions.MenuBarForeGreen, AppSettings.ActiveOptions.MenuBarForeBlue)
        AppSettings.HeaderForeColor = System.Drawing.Color.FromArgb(AppSettings.ActiveOptions.MenuBarBackRed,
                  AppSettings.ActiveOptions.MenuBarBackGreen, AppSettings.ActiveOptions.MenuBarBackBlue)

        ArchiveApi.RefreshEntropy()
        Log.AppendAndFlush(0, "")


        Try

            ' If the folder read from storage differs from the value held in NetFolderPath, the
            ' startup settings are cleared; any exception while reading leaves the settings
            ' unchanged.
            netFolder = AppSettings.LoadNetFolder()

            If netFolder.Trim <> AppSettings.ActiveOptions.NetFolderPath.Trim Then
                AppSettings.ClearStartupSettings()
            End If

        Catch folderError
            ' 確認できず
        End Try

        ' The same CodeEntry object is reused for the no-password Zip entry below, so every field
        ' is set again before the second SaveEntry.
        entry = New AppSettings.CodeEntry
        entry.EntryCode = "標準設定"
        entry.PasswordText = ""
        entry.PasswordExtra = ""
        entry.CmpMode = 0


        entry.CmpTool = 7

        entry.CheckCount = 0

        AppSettings.SaveEntry(entry)     '  最重要事項記録


        ArchiveHelper.RemoveItem(AppSettings.ActiveOptions, "標準設定")

        ArchiveHelper.Normalize(AppSettings.ActiveOptions)

        '　Zip（パスワードなし）

        If AppSettings.ActiveOptions.ZipNoPasswordMode = 1 Then

            ' ログ記録（ログファイルがない場合追加、上限を超過している場合、削除追加）

            entry.EntryCode = "Zip(PWなし)"
            entry.PasswordText = ""
            entry.PasswordExtra = ""
            entry.CmpMode = 0


            entry.CmpTool = 7

            entry.CheckCount = 0

            AppSettings.SaveEntry(entry)     '  最重要事項記録

            ArchiveHelper.RemoveItem(AppSettings.ActiveOptions, "Zip(PWなし)")

            ArchiveHelper.Normalize(AppSettings.ActiveOptions)

        Else
            AppSettings.ClearSetting("Zip(PWなし)")
            AppSettings.ActiveOptions.OnlineBackupTargets = Utilities.RemoveTokenFromListCopy(AppSettings.ActiveOptions.OnlineBackupTargets, "Zip(PWなし)", "~!")
        End If


        If StartupMode > 0 Then
            '　２重暗号化の前処理
            MessageTexts.PrepareDoubleCipher()
        End If

        ArchiveApi.RefreshEntropy()
        Log.AppendAndFlush(0, "")

        '  モード設定
        If AuthRank <= 2 And AppSettings.ActiveOptions.Reserved = 1 Then
            ArchiveApi.SetOperationState(0)

            AuthRank = ArchiveApi.GetOperationState()

            MessageBox.Show("Rank 0" & vbCrLf & vbCrLf & " 動作モードです。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        '　キーの暗号化

        AppSettings.PendingMessage = TextCipher.DecryptMarked(AppSettings.ProtectedBlobC, HashSalt)

        ' IonicZipPresent is true only when Ionic.Zip.dll sits in the application's startup
        ' folder.
        ionicPath = Application.StartupPath() & "\Ionic.Zip.dll"

        If System.IO.File.Exists(ionicPath) Then
            IonicZipPresent = True
        Else
            IonicZipPresent = False
        End If

        Log.AppendAndFlush(0, "")

        ' AppPathUseFlag 1 places the work root beside the application, otherwise in the data
        ' folder. Directory.CreateDirectory does nothing when a folder already exists, so repeat
        ' launches are harmless.
        If AppSettings.ActiveOptions.AppPathUseFlag = 1 Then
            WorkRootDirectory = Files.ResolveAppFolder("Fcode", CompanyName) & "\"
        Else
            WorkRootDirectory = Files.FindDataFolder("Fcode", CompanyName) & "\"
        End If

        WorkDirectory = WorkRootDirectory & "work\"

        System.IO.Directory.CreateDirectory(WorkDirectory)

        PwSetLogDirectory = WorkRootDirectory & "PwSetLog\"

        System.IO.Directory.CreateDirectory(PwSetLogDirectory)

        OutputDirectory = Files.CreateUserFolder("Fcode", "MyDoc")

        System.IO.Directory.CreateDirectory(OutputDirectory)

        ' The output folder is pruned here and again after the main form closes, using EncryptMode
        ' as the setting passed to DeleteOldFiles.
        Files.DeleteOldFiles(OutputDirectory, AppSettings.ActiveOptions.EncryptMode, "*.*", True)

        PwSetDirectory = Files.CreateUserFolder("Fcode", "PwSet")

        System.IO.Directory.CreateDirectory(PwSetDirectory)

        Files.DeleteOldFiles(Files.CreateUserFolder("Fcode", ""), AppSettings.ActiveOptions.EncryptMode, "*.*", False)

        Log.AppendAndFlush(0, "作業フォルダ確保 終了 作業フォルダ=" & WorkDirectory & "       出力フォルダ= " & OutputDirectory)

        ' ファイル関連づけ
        If AppSettings.ExtraSettings.Comment.Trim = "" AndAlso AppSettings.ActiveOptions.AssociateFlag < 1 Then

            associateAnswer = MessageBox.Show("ファイルの関連付を行いますか？" & vbCrLf & vbCrLf & "注）この操作は、後でも出来ます。" & vbCrLf & vbCrLf & "メイン画面 -> オプション -> ファイル関連付", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If associateAnswer = vbYes Then
                associated = AppSettings.RegisterFileAssociation()
            End If
            AppSettings.ActiveOptions.AssociateFlag += 1
        End If

        '  更新

        ArchiveApi.RefreshEntropy()
        Log.AppendAndFlush(0, "")


        ' HelpIndex is built before the empty-HelpUrl default is applied, so on a run where
        ' HelpUrl is blank it receives the blank value.
        ActiveSession = New HelpIndex(AppSettings.ActiveOptions.HelpUrl, AppSettings.ActiveOptions.SelectedIndex, AppSettings.ActiveOptions.LaunchArgs, AppSettings.ActiveOptions.StartupScript, AppSettings.ActiveOptions.ShellMenuText, "")

        ' ヘルプの初期設定

        If AppSettings.ActiveOptions.HelpUrl.Trim = "" Then
            AppSettings.ActiveOptions.HelpUrl = ProductHomeUrl
        End If

        Log.AppendAndFlush(0, "")


        ' ImportSettingFile always ends the process, so with /F the main form is never shown.
        If AppSettings.ExtraSettings.Comment.Trim <> "" Then
            ImportSettingFile(AppSettings.ExtraSettings.Comment.Trim, False)
        End If

        ' Compares today as a yyMMdd number with TertiaryPath. Val of an empty TertiaryPath is 0,
        ' so any day passes. Pending SecondaryPath entries are applied, and only a positive result
        ' clears both paths and saves the options.
        If Val(DateTime.Now.ToString("yyMMdd")) > Val(AppSettings.ActiveOptions.TertiaryPath) Then

            If AppSettings.ActiveOptions.SecondaryPath.Trim <> "" Then

                result = ArchiveHelper.ApplyEntries(AppSettings.ActiveOptions, AppSettings.ActiveOptions.SecondaryPath)

                If result > 0 Then
                    AppSettings.ActiveOptions.SecondaryPath = ""
                    AppSettings.ActiveOptions.TertiaryPath = ""
                    ArchiveHelper.Normalize(AppSettings.ActiveOptions)
                    AppSettings.SaveOptions(AppSettings.ActiveOptions)
                End If

            End If

        End If


        RefreshDesktopShortcuts()

        Log.AppendAndFlush(0, "")

        ' ShowDialog blocks until the main form closes; the save and cleanup steps below then run
        ' once.
        mainForm = New ZipMainForm
        mainForm.ShowDialog()

        ArchiveHelper.Normalize(AppSettings.ActiveOptions)
        AppSettings.SaveOptions(AppSettings.ActiveOptions)

        Files.DeleteOldFiles(OutputDirectory, AppSettings.ActiveOptions.EncryptMode, "*.*", True)

        Try
            ' Removes the double-cipher copies only when the folder was moved off the default, and
            ' ignores deletion errors.
            If DoubleCipherDirectory.Trim <> DefaultDoubleCipherDirectory Then
                Directory.Delete(DoubleCipherDirectory, True)
            End If
        Catch deleteError
        End Try


        ' Kill raises an error when no file matches the wildcard; that error and any other
        ' deletion error are ignored.
        datPattern = WorkDirectory & "Fcode" & "*.dat"
        Try
            Kill(datPattern)
        Catch killError
        End Try

        Return 1

    End Function

    ''' <summary>
    ''' Saves the options, shows the message if it is not blank, starts a new copy with "/W" so it
    ''' waits before its duplicate check, and ends this process with End.
    ''' </summary>
    Public Sub RestartWithMessage(ByVal message As String)

        '終了する
        ArchiveHelper.Normalize(AppSettings.ActiveOptions)
        AppSettings.SaveOptions(AppSettings.ActiveOptions)

        If message.Trim <> "" Then
            MessageBox.Show(message, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


        Dim exePath As String
        exePath = System.Reflection.Assembly.GetExecutingAssembly.Location

        Process.Start(exePath, "/W")

        End

    End Sub

    ''' <summary>
    ''' Two confirmations, both defaulting to No, guard the reset. Clearing the license data is a
    ''' separate, optional third question. The process always ends at the last step, restarting only
    ''' when the user picks Yes.
    ''' </summary>
    Public Sub ResetRegistryWithConfirm()

        Dim answer As Integer = 0
        answer = MessageBox.Show("レジストリを削除して" & vbCrLf & "初期化します。" & vbCrLf & vbCrLf & "登録されているパスワード等の" & vbCrLf & "設定情報は、全て、消えます。" & vbCrLf & vbCrLf & "実行してもいいですか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        If answer <> vbYes Then
            Exit Sub
        End If

        answer = MessageBox.Show("再確認です。" & vbCrLf & vbCrLf & "本当に、パスワードを" & vbCrLf & "クリアしてもいいですか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        If answer <> vbYes Then
            Exit Sub
        End If

        answer = ResetSettings()

        answer = MessageBox.Show("解除キーも削除しますか？" & vbCrLf & vbCrLf & "注）キーを削除すると、" & vbCrLf & "認証前の状態に戻ります。" & vbCrLf, "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        If answer = vbYes Then
            LicenseModule.ClearUserData()
        End If


        answer = MessageBox.Show("再起動しますか？" & vbCrLf & "このまま、終了しますか？" & vbCrLf & vbCrLf & "再起動の場合    はい(Yes)   を選択", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If answer = vbYes Then
            Dim exePath As String

            exePath = System.Reflection.Assembly.GetExecutingAssembly.Location

            Process.Start(exePath, "/W")

        End If

        End

    End Sub

    ''' <summary>
    ''' Clears the data store, the application settings and the archive settings in that order, and
    ''' always returns ResultRestart.
    ''' </summary>
    Public Function ResetSettings() As Integer

        AppSettings.ResetDataStore()

        AppSettings.ClearSettings()

        ArchiveFacade.ClearSettings()

        Return ResultRestart

    End Function

    ''' <summary>
    ''' First resets all ExtraOptions to defaults (LicenseFlags 3, MaxUsers 20). It then scans the
    ''' arguments from index 1, matching prefixes case-insensitively and taking the text after the
    ''' two-character switch as the value. For example, "/E" and "/Pabc" give LicenseVersion 1 and
    ''' LicenseName "abc" and return 1; a later /D would override to 2.
    ''' </summary>
    Private Function ParseCommandLine(ByRef options As AppSettings.ExtraOptions) As Integer

        Dim args() As String
        Dim upperArg As String
        Dim fileCount As Integer
        Dim settingFile As String

        upperArg = ""
        settingFile = ""

        options.LicenseVersion = 0
        options.LicenseName = ""
        options.LicenseOwner = ""
        options.LicenseKey = ""
        options.LicenseFlags = 3
        options.ProductName = ""
        options.ProductEdition = ""
        options.FeatureList = Nothing
        options.MaxUsers = 20
        options.Comment = ""


        args = System.Environment.GetCommandLineArgs

        If args.Length <= 1 Then
            Return 0
        End If

        fileCount = 0

        For i As Integer = 1 To args.Length - 1

            args(i) = args(i).Trim

            upperArg = args(i).ToUpper

            If upperArg.IndexOf("/E") = 0 Then
                options.LicenseVersion = 1
            ElseIf upperArg.IndexOf("/D") = 0 Then
                options.LicenseVersion = 2
            ElseIf upperArg.IndexOf("/P") = 0 Then
                options.LicenseName = args(i).Substring(2, args(i).Length - 2)
            ElseIf upperArg.IndexOf("/S") = 0 Then
                options.LicenseKey = args(i).Substring(2, args(i).Length - 2)
            ElseIf upperArg.IndexOf("/O") = 0 Then
                options.LicenseOwner = args(i).Substring(2, args(i).Length - 2)
            ElseIf upperArg.IndexOf("/C") = 0 Then
                options.LicenseFlags = Val(args(i).Substring(2, args(i).Length - 2))
            ElseIf upperArg.IndexOf("/1") = 0 Then
                options.ProductName = args(i).Substring(2, args(i).Length - 2)
            ElseIf upperArg.IndexOf("/2") = 0 Then
                options.ProductEdition = args(i).Substring(2, args(i).Length - 2)
            ElseIf upperArg.IndexOf("/L") = 0 Then
                options.MaxUsers = Val(args(i).Substring(2, args(i).Length - 2))
            ElseIf upperArg.IndexOf("/F") = 0 Then
                ' /F stores the file name and stops parsing, so later arguments are ignored and
                ' the result is 0 even if /E or /D came earlier.
                settingFile = args(i).Substring(2, args(i).Length - 2)
                options.Comment = settingFile
                Return 0
            ElseIf upperArg.IndexOf("/W") = 0 Then
                Return 0
            Else
                ' Any argument without a known prefix is appended to FeatureList, which grows by
                ' one slot per such argument.
                ReDim Preserve options.FeatureList(fileCount)
                options.FeatureList(fileCount) = args(i)
                fileCount += 1
            End If

        Next

        Return options.LicenseVersion
    End Function

    ''' <summary>
    ''' The setting file name is resolved against the startup folder. On success a shortcut is
    ''' created and the options are saved. Whatever the result, it waits 3 seconds and ends the
    ''' process.
    ''' </summary>
    Private Sub ImportSettingFile(ByVal settingFile As String, Optional ByVal showMessage As Boolean = True)

        Dim importResult As Integer = 0
        settingFile = Application.StartupPath() & "\" & settingFile

        importResult = PasswordFileTransfer.ImportPasswordSetFile(settingFile, True)

        If importResult > 0 Then
            Dim exePath As String
            exePath = Application.StartupPath() & "\" & My.Application.Info.AssemblyName & ".exe"
            Files.CreateShortcut(exePath,
                    "Fcode_.lnk",
                            1, "", "", "")
            AppSettings.SaveOptions(AppSettings.ActiveOptions)
            If showMessage Then
                MessageBox.Show("設定ファイル 取り込み完了" & vbCrLf & vbCrLf & "一旦、終了します。" & vbCrLf & vbCrLf & "再起動して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            MessageBox.Show("設定ファイル の取り込みに失敗しました。" & vbCrLf & vbCrLf & "終了します。" & vbCrLf & vbCrLf, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        '　一定時間経過させる
        Utilities.WaitWithMessagePump(3000)

        End
    End Sub


    ''' <summary>
    ''' Handles the user desktop and the common desktop separately. Only when the old shortcut
    ''' exists is it deleted and a new "&lt;assembly&gt;_.lnk" created through CreateShortcut. All
    ''' errors are swallowed, so a missing or locked link never stops startup.
    ''' </summary>
    Private Sub RefreshDesktopShortcuts()

        Try

            Dim filePath As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & ShortcutFileName

            'ファイルが存在しているとき
            If System.IO.File.Exists(filePath) Then

                'ファイルを削除する
                Try
                    System.IO.File.Delete(filePath)
                Catch deleteError As Exception
                End Try

                Dim exePath As String = Application.StartupPath() & "\" & My.Application.Info.AssemblyName & ".exe"

                Files.CreateShortcut(exePath, My.Application.Info.AssemblyName & "_.lnk", 1, "", "", "")
            End If

        Catch ex As Exception
        End Try

        Try

            Dim filePath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory) & ShortcutFileName

            'ファイルが存在しているとき
            If System.IO.File.Exists(filePath) Then

                'ファイルを削除する
                Try
                    System.IO.File.Delete(filePath)
                Catch deleteError As Exception
                End Try

                Dim exePath As String = Application.StartupPath() & "\" & My.Application.Info.AssemblyName & ".exe"

                Files.CreateShortcut(exePath, My.Application.Info.AssemblyName & "_.lnk", 1, "", "", "")
            End If

        Catch ex As Exception
        End Try


    End Sub

    Public Sub CreateAppShortcut()

        Dim exePath As String = Application.StartupPath() & "\" & My.Application.Info.AssemblyName & ".exe"

        Files.CreateShortcut(exePath, My.Application.Info.AssemblyName & "_.lnk", 1, "", "", "")


    End Sub

    ''' <summary>
    ''' Returns the archiver's IsEncrypted result; ExtractCommandLineZip reads 0 as an unprotected
    ''' Zip and 1 as a password-protected one.
    ''' </summary>
    Public Function CheckArchiveType(ByVal filePath As String) As Integer

        ' 対象を調べる
        Dim archiver As ZipArchiver

        archiver = New ZipArchiver

        CheckArchiveType = archiver.IsEncrypted(filePath, Nothing)

        archiver.ReleaseControls(False)

    End Function

    ''' <summary>
    ''' Handles only a first argument ending in ".zip" in any case and returns 0 for anything else.
    ''' For a protected Zip the password dialog is shown, and cancelling ends the process. The
    ''' target folder is WorkDecodePattern if set, otherwise the Zip's own folder; if the folder
    ''' write test returns non-zero, the user folder is used instead.
    ''' </summary>
    Private Function ExtractCommandLineZip() As Integer

        Dim archiver As ZipArchiver

        Dim options As AppSettings.CompressOptions
        Dim targetFolder As String
        Dim password As String = ""
        Dim zipPath As String

        Dim state As Integer = 0

        If AppSettings.ExtraSettings.FeatureList Is Nothing OrElse AppSettings.ExtraSettings.FeatureList.Length <= 0 Then
            Return 0
        End If

        zipPath = AppSettings.ExtraSettings.FeatureList(0)

        Select Case System.IO.Path.GetExtension(zipPath).Trim.ToLower

            Case ".zip"
            Case Else
                Return 0

        End Select


        state = CheckArchiveType(zipPath)

        Select Case state

            Case 0      ' Zipファイル ＰＷ無し

                password = ""

            Case 1      ' Zipファイル ＰＷ有り

                Dim passwordDialog As PasswordForm = New PasswordForm

                passwordDialog.ShowReset = False
                passwordDialog.Title = "Zip 圧縮解凍"
                passwordDialog.ShowDialog()

                Dim dialogResultValue As Integer = passwordDialog.Result

                If dialogResultValue < 1 Then
                    End
                Else
                    password = passwordDialog.Password.Trim
                    passwordDialog.Dispose()
                End If


            Case Else
                Return 0
        End Select


        ' 解凍先を調査する

        options = New AppSettings.CompressOptions

        AppSettings.LoadFallbackOptions(options)

        targetFolder = ""

        If options.WorkDecodePattern.Trim <> "" Then
            targetFolder = options.WorkDecodePattern.Trim
        Else
            targetFolder = System.IO.Path.GetDirectoryName(zipPath)
        End If

        state = Files.TestFolderWritable(targetFolder)

        If state <> 0 Then
            targetFolder = Files.CreateUserFolder("Fcode", "")
        End If


        ' 解凍

        archiver = New ZipArchiver

        state = archiver.ExtractArchive(zipPath, targetFolder, password, Nothing)

        archiver.ReleaseControls(False)

        ' A non-negative extraction result opens the target folder through the shell; the path is
        ' quoted so folders with spaces work.
        If state >= 0 Then
            Process.Start("""" & targetFolder & """")
        End If

        End

        Return 1

    End Function

    ''' <summary>
    ''' Mode 0 lists the three Zip choices. Mode 1 adds the double cipher at position 3. Any other
    ''' mode adds the infinite-key cipher at position 3 and the double cipher at position 4.
    ''' </summary>
    Public Sub FillCipherOptions(ByRef combo As ComboBox, ByVal mode As Integer)

        ' 日本語化　暗号ﾀｲﾌﾟ

        combo.DropDownStyle = ComboBoxStyle.DropDownList
        combo.Items.Clear()
        Select Case mode


            Case 0 '  標準

                combo.Items.Add("Zip (PW無)")
                combo.Items.Add("Zip (PW付)  Win7,8 解凍可")
                combo.Items.Add("Zip (AES256bit暗号)")


            Case 1 ' ２重暗号

                combo.Items.Add("Zip (PW無)")
                combo.Items.Add("Zip (PW付)  Win7,8 解凍可")
                combo.Items.Add("Zip (AES256bit暗号)")
                combo.Items.Add("２重暗号")

            Case Else

                combo.Items.Add("Zip (PW無)")
                combo.Items.Add("Zip (PW付)  Win7,8 解凍可")
                combo.Items.Add("Zip (AES256bit暗号)")
                combo.Items.Add("無限鍵暗号")
                combo.Items.Add("２重暗号")


        End Select


    End Sub

    ''' <summary>
    ''' Converts a combo position into a mode-independent index in which the double cipher is always
    ''' 4. Positions 0 to 2 pass through; in mode 1, position 3 becomes 4.
    ''' </summary>
    Public Function GetCipherIndex(ByRef combo As ComboBox, ByVal mode As Integer) As Integer

        Dim index As Integer

        If combo.SelectedIndex < 3 Then
            index = combo.SelectedIndex
        ElseIf mode = 1 Then
            index = 4
        Else
            index = combo.SelectedIndex
        End If

        Return index

    End Function

    ''' <summary>
    ''' Does the reverse of GetCipherIndex for combo selection: in mode 1, a stored index of 3 or
    ''' more becomes position 3, so a stored 4 selects the double cipher.
    ''' </summary>
    Public Function NormalizeCipherIndex(ByRef selected As Integer, ByVal mode As Integer) As Integer

        Dim index As Integer

        If selected < 3 Then
            index = selected
        ElseIf mode = 1 Then
            index = 3
        Else
            index = selected
        End If

        Return index

    End Function

    ''' <summary>
    ''' Does nothing until AppSettings is initialized. Once it runs, it points DoubleCipherDirectory
    ''' under the output folder, which makes Main delete that folder at exit. It copies the source
    ''' over any existing file named after originalName with a ".Zip" extension, and ignores
    ''' creation and copy errors.
    ''' </summary>
    Public Sub CopyToDoubleCipherDirectory(ByVal sourcePath As String, ByVal originalName As String)


        If AppSettings.IsInitialized = False Then
            Exit Sub
        End If

        DoubleCipherDirectory = OutputDirectory & "\" & "DoubleCipher\"

        Try

            Directory.CreateDirectory(DoubleCipherDirectory)

        Catch createError As Exception

        End Try

        Dim destinationPath As String

        Try
            destinationPath = DoubleCipherDirectory & IO.Path.GetFileNameWithoutExtension(originalName) & ".Zip"

            System.IO.File.Copy(sourcePath, destinationPath, True)
        Catch copyError As Exception

        End Try

    End Sub

    ''' <summary>
    ''' DestVersionType picks the key format: 0 is a two-digit year, 1 is year and month, 2 is the
    ''' full short date. Any other value falls back to year and month.
    ''' </summary>
    Public Function GetSelectedCipherKey() As String

        Select Case AppSettings.ActiveOptions.DestVersionType

            Case 0
                Return Utilities.CurrentYearTwoDigits
            Case 1
                Return Utilities.CurrentYearMonth
            Case 2
                Return Utilities.CurrentDateYyMmDd
            Case Else
                Return Utilities.CurrentYearMonth

        End Select

    End Function

    ''' <summary>
    ''' Starts from a fixed early baseline and keeps the newest time found. The data folder, the
    ''' work root and the folder two levels above the output folder are always scanned. Common
    ''' application data and the desktop are scanned only while fileCount, passed to each
    ''' GetLatestFileTime call, stays below maxFiles. If nothing newer is found, the baseline is
    ''' returned.
    ''' </summary>
    Public Function GetLatestFileDate(Optional ByVal maxFiles As Integer = 200) As DateTime

        Dim latest As DateTime = DateTime.Parse("1800/01/01")
        Dim fileCount As Integer
        Dim folderPath As String
        Dim found As DateTime

        found = Nothing
        folderPath = ""
        fileCount = 0

        ' 旧フォルダ以下 を探す

        folderPath = DataDirectory
        found = Files.GetLatestFileTime(folderPath, fileCount, maxFiles)
        If latest < found Then
            latest = found
        End If

        folderPath = WorkRootDirectory
        found = Files.GetLatestFileTime(folderPath, fileCount, maxFiles)
        If latest < found Then
            latest = found
        End If

        folderPath = Files.GetParentFolder(Files.GetParentFolder(OutputDirectory))
        found = Files.GetLatestFileTime(folderPath, fileCount, maxFiles)
        If latest < found Then
            latest = found
        End If

        If fileCount < maxFiles Then
            folderPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            found = Files.GetLatestFileTime(folderPath, fileCount, maxFiles)
            If latest < found Then
                latest = found
            End If
        End If

        If fileCount < maxFiles Then
            folderPath = Files.GetDesktopFolder()
            found = Files.GetLatestFileTime(folderPath, fileCount, maxFiles)
            If latest < found Then
                latest = found
            End If
        End If

        Return latest

    End Function


End Module
