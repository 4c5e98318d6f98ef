' Provides license and trial checking backed by values under HKEY_CURRENT_USER. Initialize builds
' one private LicenseManager, and every other public function forwards to it, so Initialize must
' run first; before that, m_Manager is Nothing and any call throws. Construction builds the
' registry paths and value names by encrypting fixed labels, records a first-run date, and then
' sets a status code from the stored registration or the trial dates. Each registered name, key
' and date is written twice, to a primary and a secondary location, each with its own key bytes,
' and the checks require both copies to agree. A valid license key is 16 letters from A to P,
' derived from an MD5 hash of a key code plus the user name.
Option Explicit On
Imports Microsoft.Win32
Imports System.Security.Cryptography

''' <summary>
''' Holds one shared manager for the process; calling Initialize again replaces it and reruns every
''' registry check and any trial message.
''' </summary>
Public Module LicenseModule
    ''' <summary> 処理コード  7:ライセンスＯＫ</summary>
    Public StatusActive As Integer = 7
    Public StatusRegistered As Integer = 6
    ''' <summary> 処理コード  2:試用中</summary>
    Public StatusTrial As Integer = 2
    ''' <summary>
    ''' Setup sets the negative codes: -1 when no trial start date is stored, -2 when the two stored
    ''' start dates disagree, and -9 for a future date or a used-up trial. Setup gives 6 to an owner
    ''' and key passed to Initialize that match, and 7 to a stored registration.
    ''' </summary>
    Public StatusUnknown As Integer = 0
    Public StatusNotInstalled As Integer = -1
    Public StatusExpired As Integer = -2
    Public StatusInvalid As Integer = -9

    ''' <summary>
    ''' Stays Nothing until Initialize runs.
    ''' </summary>
    Private m_Manager As LicenseManager
    ''' <summary>
    ''' All arguments pass to the manager unchanged. With the default trialDays of -1, a trial user
    ''' always ends up with the invalid code, because remaining days start at -1 and only fall. A
    ''' warnDays or urgentDays of -1 turns that trial message off.
    ''' </summary>
    Public Sub Initialize(Optional ByVal productName As String = "", _
                            Optional ByVal ownerName As String = "", _
                            Optional ByVal licenseKey As String = "", _
                            Optional ByVal keyCode As String = "", _
                            Optional ByVal projectName As String = "", _
                            Optional ByVal trialDays As Integer = -1, _
                            Optional ByVal reservedName As String = "", _
                            Optional ByVal warnDays As Integer = -1, _
                            Optional ByVal urgentDays As Integer = -1)
        m_Manager = New LicenseManager(productName, ownerName, licenseKey, keyCode, projectName, trialDays, reservedName, warnDays, urgentDays)
    End Sub
    ''' <summary>
    ''' ライセンスの 認証処理コード を取得する
    ''' </summary> 
    Public Function GetStatusCode() As Integer
        ' Fixed when the manager is built; CheckStatus and ValidateRegistration do not update it.
        Return m_Manager.StatusCode
    End Function

    ''' <summary>
    ''' 現在のソフト使用状況を受け取る
    ''' </summary>
    Public Function GetStatusText() As String
        Return m_Manager.StatusText
    End Function

    Public Function GetInstallDate() As String
        ' Returns the raw flag value kept under m_FlagValueName, not a date. It is "0" when absent
        ' and "1" after the license dialog closes without a registration or confirmation.
        Return m_Manager.InstallDate
    End Function

    ''' <summary>
    ''' 現在の登録者名を受け取る
    ''' </summary>
    Public Function GetUserName() As String
        ' Filled only when IsRegistered finds all four name and key values present. Otherwise it
        ' stays empty.
        Return m_Manager.UserName
    End Function

    Public Function GetRemainingDays() As Integer
        ' Stays -1 until a trial check reaches its last step with a non-negative count.
        Return m_Manager.RemainingDays
    End Function

    Public Function GetRegisteredKey() As String
        Return m_Manager.RegisteredKey
    End Function

    Public Function Register(ByVal nameText As String, ByVal keyText As String) As Boolean
        ' Opens the modal license dialog and returns True only for an accepted confirmation pair
        ' or a key that matches.
        Return m_Manager.Register(nameText, keyText)
    End Function
    ''' <summary>
    ''' 登録者名とライセンス番号 を書き込む関数
    ''' </summary>
    ''' <param name="nameText">登録者名</param>
    ''' <param name="keyText">ライセンス番号</param>
    ''' <returns>1:登録成功 　-1:登録失敗</returns>
    Public Function SaveRegistration(ByVal nameText As String, ByVal keyText As String) As Integer
        ' Does not show the dialog. It checks the key under both salts and writes both copies only
        ' when one matches.
        Return m_Manager.SaveRegistration(nameText, keyText)
    End Function
    ''' <summary>
    ''' 登録者のレジストリ削除関数
    ''' </summary>
    Public Sub ClearUserData()
        ' Only the primary copies are deleted. The secondary copies stay, so IsRegistered then
        ' fails because the primary name is empty.
        m_Manager.ClearUserData()
    End Sub

    ''' <returns>認証処理コード</returns>
    Public Function CheckStatus() As Integer
        ' Returns the raw trial-check result (1, 2, -1, -2 or -9), not the status constants. It
        ' refreshes RemainingDays only when the result is 2.
        Return m_Manager.CheckStatus()
    End Function

    Public Function ValidateRegistration() As Boolean
        ' Reads the registry again rather than using the status decided at start-up.
        Return m_Manager.ValidateRegistration()
    End Function

    Public Function DecryptText(ByVal text As String) As String
        ' Uses the primary key, so it only reverses text encrypted with that key.
        Return m_Manager.DecryptText(text)
    End Function


    ''' <summary>
    ''' Does all its registry reads, writes and status decisions inside the constructor. Later calls
    ''' mostly report that state or rerun single checks.
    ''' </summary>
    Private Class LicenseManager
        Public Const Version As String = "2.0.0.3,   2015/09/19"

        ''' <summary>
        ''' These message texts are stored encrypted with the primary key and decrypted only when
        ''' Setup shows a trial message box.
        ''' </summary>
        Private m_msgUrgentTitle As String = "rHFo8Vt+85ecfKvWWBDMIv4Xy+xLfphjJiU="
        Private m_msgUrgentBody As String = "U3TGlr04/+79VIXNatnGi6LlIStRb0AXBUo1LO/Lb4I="
        Private m_msgFooter As String = "3WZOI5FMKw=="
        Private m_msgWarningBody As String = "3Xf753wcYEQ6ZWA949gW/KoeKoGCXUFaVEKTgedJbciGbHTGzcI="
        Private m_msgWarningTitle As String = "rHFo8VvzLoYc6UX7uN2vog=="

        ''' <summary>
        ''' Encrypted status texts; GetStatusMessage picks one per status code and decrypts it with
        ''' the primary key.
        ''' </summary>
        Private Const m_xStr_use_00 As String = "09ZJRU0VFvk="
        Private Const m_xStr_use_00_k As String = "tBjTpuXHdorEBCVD"
        Private Const m_xStr_use_10 As String = "3Xf753wcYEQ14g=="
        Private Const m_xStr_use_10_k As String = "Pp2MfBFmbDQ="
        Private Const m_xStr_use_20 As String = "mQ7jXjSH0f/i3QE="
        Private Const m_xStr_use_20_k As String = "9H6cLDNCR4/btcQ="
        Private Const m_xStr_use_30 As String = "3Xf753wcYEQaiwBEng=="

        ''' <summary>
        ''' Code page 932 (Shift_JIS) is used for every string-to-byte conversion in this class, for
        ''' keys, hashes and encryption. Characters outside it do not survive a round trip.
        ''' </summary>
        Private Const icode As Integer = 932
        ' 256-byte substitution table (placeholder)
        Private m_EncodeTable As Byte() = New Byte(255) {}
        ' inverse of the substitution table (placeholder)
        Private m_DecodeTable As Byte() = New Byte(255) {}
        ''' <summary>
        ''' Decrypted and used as the product name when the caller passes none.
        ''' </summary>
        Private m_DefaultProductName As String = "hWoxZ0xRWFt0PRU="
        ''' <summary>
        ''' Used as a value name as written, unlike the other value names, which are built by
        ''' encryption in Setup.
        ''' </summary>
        Private m_FlagValueName As String = "=4xcccz=aBc65"
        ''' <summary>
        ''' Instance copies of the module's codes. Setup and GetStatusMessage compare against these,
        ''' so the two sets must keep the same values.
        ''' </summary>
        Public StatusActive As Integer = 7
        Public StatusRegistered As Integer = 6
        Public StatusTrial As Integer = 2
        Public StatusUnknown As Integer = 0
        Public StatusNotInstalled As Integer = -1
        Public StatusExpired As Integer = -2
        Public StatusInvalid As Integer = -9
        Private m_ProductName As String = ""
        ''' <summary>
        ''' Built by GetKeyBytes in Setup. The primary key encrypts primary-location values and all
        ''' the embedded strings; the secondary key encrypts the secondary copies.
        ''' </summary>
        Private m_PrimaryKey As Byte()
        Private m_SpareKey As Byte()
        Private m_SecondaryKey As Byte()
        ''' <summary>
        ''' Subkey paths under HKEY_CURRENT_USER built in Setup; the secondary path uses the
        ''' secondary key for its project-name part, so the two locations differ.
        ''' </summary>
        Private m_PrimaryRegKey As String = ""
        Private m_SecondaryRegKey As String = ""
        ''' <summary>
        ''' Value names made by encrypting the label constants; each name ending in 2 is the same
        ''' label encrypted with the secondary key and is used only under the secondary path.
        ''' </summary>
        Private m_NameValue As String = ""
        Private m_CancelValue As String = ""
        Private m_DateValue As String = ""
        Private m_TempValue As String = ""
        Private m_InstallValue2 As String = ""
        Private m_InstallValue As String = ""
        Private m_NameValue2 As String = ""
        Private m_CancelValue2 As String = ""
        Private m_DateValue2 As String = ""
        ''' <summary>
        ''' This state and the next few fields are set by IsRegistered and ChangeRegistrant, not by
        ''' Setup directly.
        ''' </summary>
        Private m_UserName As String = ""
        Private m_RegisteredNo As String = ""
        Private m_CurrentDate As String = ""
        Private m_RegisteredKey As String = ""
        Private m_RegisteredSerial As String = ""
        Private m_StatusCode As Integer = 0
        ''' <summary>
        ''' -1 means no trial count has been stored yet.
        ''' </summary>
        Private m_RemainingDays As Integer = -1
        Private m_KeyCode As String = ""
        Private m_ProjectName As String = ""
        Private m_ReservedName As String = ""
        Private m_TrialDays As Integer = -1
        Private m_WarnDays As Integer = -1
        Private m_UrgentDays As Integer = -1

        Public Const KeyLength As Integer = 16
        ''' <summary>
        ''' Pads names shorter than 12 characters in GenerateKey, so short names still produce 12
        ''' bytes of input.
        ''' </summary>
        Public Const DefaultKeySeed As String = "5HjK12FHyu08HuhHTtCd4378TyG"
        ''' <summary>
        ''' Choosing one of the two salts gives two separate key families; GenerateKey adds the
        ''' first 16 bytes of the salt, so each salt needs at least 16 bytes in code page 932.
        ''' </summary>
        Public Const PrimarySalt As String = "hj8KgFtR64DjnBVcX3TkmDs$Yuh731S3AHv12345"
        Public Const SecondarySalt As String = "4dnb8ghy60gGxAzRfvGtR63BbCcEhjKKmN2wFcWr"
        Public Const FallbackSeed As String = "ykO96YrFjKWq47Yyc12DVcxzutNk8"
        ''' <summary>
        ''' Decrypted in Setup and joined to the encrypted project name to form the two registry
        ''' paths.
        ''' </summary>
        Public Const PrimaryPathSeed As String = "x9BZWNx/rVQfW+E6eXScrcMFJDZc"
        Public Const SecondaryPathSeed As String = "x9BZWNx/rVQfhJW97/PwPeTBhlmXK2Xu6hKrMPErvz6/3D0="
        ''' <summary>
        ''' These plain Japanese labels (name, release, date, temporary, install) are encrypted in
        ''' Setup to form the registry value names.
        ''' </summary>
        Public Const NameLabel As String = "氏名"
        Public Const CancelLabel As String = "解除"
        Public Const DateLabel As String = "日付"
        Public Const TempLabel As String = "臨時"
        Public Const InstallLabel As String = "組込"
        ''' <summary>
        ''' Decrypted and handed to the dialog as PasswordCheck, and compared with the entered name
        ''' in IsConfirmedUser.
        ''' </summary>
        Public Const ConfirmValue As String = "Y9jl3165"
        Public Const CompareTagValue As String = "nXYgZg=="
        Public Const InvalidKeyMessage As String = "bYCRW2AMHf1euDsgz0cOUYX3fvq93axpPVRQJw=="
        Public Const RegistrationSuccessMessage As String = "09ZJRbcILYNqcw5bwzHxTWLqcEXjvdQ6xIoW0yPx"
        Public Const ReservedMessageText As String = "UyFIl5UOtbJ/gcpLELXd86KS8PvjFklNYGk="
        Public Const AlternateMessageText As String = "bYCRW2AMHf1euJZYL5lXzELxUMeklLSFgDenbuMk"
        Public Const ReservedStatusText As String = "3Xf753wcYEQ6ZROB5j+i1WR5vtXWLA=="
        Public Const ShiftJisCodePage As Integer = 932
        Public Const IsoJpCodePage As Integer = 50220
        Public Const EucJpCodePage As Integer = 51932
        ''' <summary>
        ''' Separates the Base64 body from a hex checksum in EncryptWithKey output and is split off
        ''' again by DecryptWithKey.
        ''' </summary>
        Public Const ChecksumSeparator As String = "~!"

        ''' <summary>
        ''' Constructing the object reads and writes the registry and may show a message box,
        ''' because Setup does all the checking.
        ''' </summary>
        Public Sub New(Optional ByVal productName As String = "", _
                            Optional ByVal ownerName As String = "", _
                            Optional ByVal licenseKey As String = "", _
                            Optional ByVal keyCode As String = "", _
                            Optional ByVal projectName As String = "", _
                            Optional ByVal trialDays As Integer = -1, _
                            Optional ByVal reservedName As String = "", _
                            Optional ByVal warnDays As Integer = -1, _
                            Optional ByVal urgentDays As Integer = -1)
            Setup(productName, ownerName, licenseKey, keyCode, projectName, trialDays, reservedName, warnDays, urgentDays)
        End Sub

        Public ReadOnly Property StatusCode() As Integer
            Get
                Return m_StatusCode
            End Get
        End Property

        Public ReadOnly Property StatusText() As String
            Get
                ' Worked out on each read from the current status code.
                Return GetStatusMessage()
            End Get
        End Property

        Public ReadOnly Property InstallDate() As String
            Get
                ' Returns the flag value, with "0" when the key or value is missing.
                Dim strS As String = CStr(ReadRegistryValue(m_PrimaryRegKey, m_FlagValueName, "0"))
                Return strS
            End Get
        End Property

        Public ReadOnly Property UserName() As String '　登録者名
            Get
                Return m_UserName
            End Get
        End Property

        Public ReadOnly Property CurrentDate() As String
            Get
                Return m_CurrentDate
            End Get
        End Property

        Public ReadOnly Property RemainingDays() As Integer
            Get
                Return m_RemainingDays
            End Get
        End Property

        Public ReadOnly Property RegisteredKey() As String
            Get
                Return m_RegisteredKey
            End Get
        End Property

        Public Function Register(ByVal nameText As String, ByVal keyText As String) As Boolean
            ' Returns True only when the dialog leads to a confirmation or a registration.
            Return ShowLicenseDialog(nameText, keyText)
        End Function

        Public Function SaveRegistration(ByVal nameText As String, ByVal keyText As String) As Integer
            Return WriteRegistration(nameText, keyText)
        End Function

        Public Sub ClearUserData()
            RemoveValue(m_NameValue)
            RemoveValue(m_CancelValue)
            '日付
            RemoveValue(m_DateValue)
        End Sub

        Public Function CheckStatus() As Integer
            Dim LS_catch_no As Integer
            Dim ni_now As Integer = 0
            LS_catch_no = 0
            ' The day count passed by reference is discarded here; the remaining days reach the
            ' caller only through m_RemainingDays.
            LS_catch_no = CheckTrialPeriod(ni_now)
            Return LS_catch_no
        End Function

        Public Function ValidateRegistration() As Boolean
            Return IsRegistered()
        End Function

        Public Function FormatProductKey(ByVal keyCode As String, ByVal nameText As String, _
                                        Optional ByVal altSalt As Boolean = False) As String
            ' Groups the generated key into four blocks of four characters for display.
            Return FormatKey(keyCode, nameText, altSalt)
        End Function

        Public Function EncryptText(ByVal text As String) As String
            Return EncryptWithKey(text, m_PrimaryKey)
        End Function

        Public Function DecryptText(ByVal text As String) As String
            Return DecryptWithKey(text, m_PrimaryKey)
        End Function

        Public Function TryMatchKey(ByRef nameText As String, ByRef keyText As String, _
                                          Optional ByVal keyCode As String = "", _
                                          Optional ByVal altSalt As Boolean = False) As Boolean
            ' MatchKey takes its arguments by value, so despite ByRef the caller's strings are
            ' never changed.
            Return MatchKey(nameText, keyText, keyCode, altSalt)
        End Function

        ''' <summary>
        ''' 今回の使用状況を表す文字列
        ''' </summary>
        Private Function GetStatusMessage() As String
            ' Each status maps to one encrypted text; any other code gives an empty string.
            Select Case m_StatusCode
                Case StatusActive
                    Return DecryptWithKey(m_xStr_use_00, m_PrimaryKey)
                Case StatusRegistered
                    Return DecryptWithKey(m_xStr_use_00_k, m_PrimaryKey)
                Case StatusTrial
                    Return DecryptWithKey(m_xStr_use_10, m_PrimaryKey)
                Case StatusUnknown
                    Return DecryptWithKey(m_xStr_use_10_k, m_PrimaryKey)
                Case StatusNotInstalled
                    Return DecryptWithKey(m_xStr_use_20, m_PrimaryKey)
                Case StatusExpired
                    Return DecryptWithKey(m_xStr_use_20_k, m_PrimaryKey)
                Case StatusInvalid
                    Return DecryptWithKey(m_xStr_use_30, m_PrimaryKey)
                Case Else
                    Return ""
            End Select
        End Function


        ''' <summary>
        ''' Fills the dialog, shows it modally and then reads the entered name and key. A
        ''' confirmation pair returns True. Result 1 with a key matching under either salt writes
        ''' both copies, shows a success box and returns True. Result 1 with a wrong key shows an
        ''' error box listing the entered values and returns False. Any other result writes flag "1"
        ''' and returns False.
        ''' </summary>
        Private Function ShowLicenseDialog(ByVal nameText As String, ByVal keyText As String) As Boolean
            Dim F_lice_disp As ReleaseKeyForm
            Dim LI_ret As Integer
            Dim LS_date_disp As String
            Dim LS_catch_no As String = ""
            Dim LS_msg As String = ""
            LI_ret = 0
            F_lice_disp = New ReleaseKeyForm
            LS_date_disp = ""
            ' The install date shown comes from the primary date value, decrypted with the primary
            ' key.
            LS_date_disp = ReadRegistryString(m_PrimaryRegKey, m_DateValue, "")
            LS_date_disp = DecryptWithKey(LS_date_disp, m_PrimaryKey)
            F_lice_disp.ProductName = m_ProductName
            If m_StatusCode = StatusTrial Then
                ' Trial users see their remaining days; everyone else sees the stored start date.
                F_lice_disp.InstallDate = "残日数 " & m_RemainingDays.ToString
            Else
                F_lice_disp.InstallDate = "Install   " & LS_date_disp
            End If
            F_lice_disp.OkMessageText = GetStatusMessage()
            F_lice_disp.MessageText = nameText
            F_lice_disp.InfoText = keyText
            ' Codes above 2 are 6 and 7, the two registered states, so only those show the stored
            ' name.
            If m_StatusCode > StatusTrial Then
                Dim LS_tuki As String
                LS_tuki = ""
                LS_tuki = ReadRegistryString(m_PrimaryRegKey, m_NameValue, "")
                LS_tuki = DecryptWithKey(LS_tuki, m_PrimaryKey)
                F_lice_disp.RegisteredBy = "登録者  " & LS_tuki
            Else
                F_lice_disp.RegisteredBy = ""
            End If
            F_lice_disp.PasswordCheck = DecryptWithKey(ConfirmValue, m_PrimaryKey)
            F_lice_disp.ShowDialog()

            LS_catch_no = F_lice_disp.UserName
            LS_msg = F_lice_disp.ReleaseKey
            ' This runs before Result is checked, so the confirmation pair is accepted however the
            ' dialog was closed.
            If IsConfirmedUser(LS_catch_no, LS_msg) Then
                Return True
            End If
            If F_lice_disp.Result = 1 Then
                If MatchKey(LS_catch_no, LS_msg, m_KeyCode, False) Or _
                            MatchKey(LS_catch_no, LS_msg, m_KeyCode, True) Then
                    ' MatchKey has already passed here, so WriteRegistration's own key check
                    ' passes as well.
                    LI_ret = WriteRegistration(LS_catch_no, LS_msg)
                    MessageBox.Show(DecryptWithKey(RegistrationSuccessMessage, m_PrimaryKey), _
                                            "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return True
                End If
                MessageBox.Show(DecryptWithKey(InvalidKeyMessage, m_PrimaryKey) & vbCrLf & vbCrLf & LS_catch_no _
                                        & vbCrLf & LS_msg, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' Reached when the dialog closes with any result other than 1 and no confirmation
            ' pair.
            LI_ret = WriteRegistryValue(m_PrimaryRegKey, m_FlagValueName, "1")
            Return False
        End Function


        ''' <summary>
        ''' Compares the trimmed name and key with two decrypted constants. On a match, it stores
        ''' today's date, encrypted, as the temporary value. CheckTrialPeriod treats a temporary
        ''' date equal to today as active, so the effect lasts only for the current calendar day.
        ''' </summary>
        Private Function IsConfirmedUser(ByVal nameText As String, ByVal keyText As String) As Boolean
            Dim LI_wrirt_ret As Integer
            Dim LS_now_date As String = System.DateTime.Now.ToString("yyyyMMdd")
            LI_wrirt_ret = 0
            If (nameText.Trim = DecryptWithKey(ConfirmValue, m_PrimaryKey)) And _
                (keyText.Trim = DecryptWithKey(CompareTagValue, m_PrimaryKey)) Then
                LI_wrirt_ret = WriteRegistryValue(m_PrimaryRegKey, m_TempValue, EncryptWithKey(LS_now_date, m_PrimaryKey))
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Rejects the reserved name and accepts only keys matching the alternate salt. On success,
        ''' it writes today's date as the install value in both locations. CheckTrialPeriod returns
        ''' 1 (active) when both install values equal today, so this holds for the current day only.
        ''' </summary>
        Private Function ChangeRegistrant(ByVal nameText As String, ByVal keyText As String) As Boolean
            Dim LI_wrirt_ret As Integer
            Dim LS_now_date As String = System.DateTime.Now.ToString("yyyyMMdd")
            Dim LS_user_name As String

            LS_user_name = DecryptWithKey(m_ReservedName, m_PrimaryKey)
            LI_wrirt_ret = 0

            ' m_ReservedName arrives encrypted from the caller and is decrypted with the primary
            ' key before the comparison.
            If nameText.Trim = LS_user_name.Trim Then
                Return False
            End If
            If Not MatchKey(nameText, keyText, m_KeyCode, True) Then
                Return False
            End If

            LI_wrirt_ret = WriteRegistryValue(m_SecondaryRegKey, m_InstallValue2, EncryptWithKey(LS_now_date, m_SecondaryKey))
            LI_wrirt_ret = WriteRegistryValue(m_PrimaryRegKey, m_InstallValue, EncryptWithKey(LS_now_date, m_PrimaryKey))
            m_RegisteredKey = nameText
            m_RegisteredSerial = keyText
            Return True
        End Function

        ''' <summary>
        ''' Returns 1 when the secondary start date is missing (first run: both copies get today), 2
        ''' when only the primary copy is missing (it is rewritten with today), and 3 when both
        ''' exist. After case 2 the copies differ unless both writes fall on the same day, so the
        ''' trial check then gives -2. Setup ignores the return value.
        ''' </summary>
        Private Function InitializeDates() As Integer
            Dim LI_return_kyanseru As Integer
            Dim LS_now_date As String
            Dim LS_ret_written As String = ""
            LI_return_kyanseru = 0
            LS_ret_written = ReadRegistryString(m_SecondaryRegKey, m_DateValue2, "")
            LS_now_date = System.DateTime.Now.ToString("yyyyMMdd")
            ' Set to today first; only case 3 replaces it with the stored primary date.
            m_CurrentDate = LS_now_date
            If LS_ret_written.Trim = "" Then
                LI_return_kyanseru = WriteRegistryValue(m_SecondaryRegKey, m_DateValue2, EncryptWithKey(LS_now_date, m_SecondaryKey))
                LI_return_kyanseru = WriteRegistryValue(m_PrimaryRegKey, m_DateValue, EncryptWithKey(LS_now_date, m_PrimaryKey))
                Return 1
            End If
            LS_ret_written = ReadRegistryString(m_PrimaryRegKey, m_DateValue, "")
            If LS_ret_written.Trim = "" Then
                LI_return_kyanseru = WriteRegistryValue(m_PrimaryRegKey, m_DateValue, EncryptWithKey(LS_now_date, m_PrimaryKey))
                Return 2
            End If
            m_CurrentDate = DecryptWithKey(LS_ret_written, m_PrimaryKey)
            Return 3
        End Function

        ''' <summary>
        ''' The order of checks decides the result. Future install dates give -9. Both install dates
        ''' equal to today give 1. A temporary date equal to today gives 1. A missing secondary
        ''' start date gives -1. A future start date gives -9. Start dates that disagree give -2.
        ''' Otherwise the result is 2, with the trial days left: with trialDays 30 and 12 days since
        ''' the first run, daysLeft is 18. At 31 days it is -1, and the result is -9.
        ''' </summary>
        Private Function CheckTrialPeriod(ByRef daysLeft As Integer) As Integer
            Dim LI_return_nen As Integer
            Dim LS_now_date As String = System.DateTime.Now.ToString("yyyyMMdd")
            Dim LS_ret_sakusei_hi As String
            Dim LS_str_key As String = ""
            LS_ret_sakusei_hi = ""
            Dim LS_ret_sakusei_hi_org As String
            Dim LS_str_key_org As String = ""
            LS_ret_sakusei_hi_org = ""
            Dim LS_ret_kyanseru As String = ""
            LI_return_nen = 0
            LS_str_key = ReadRegistryString(m_SecondaryRegKey, m_DateValue2, "")
            LS_ret_sakusei_hi = ReadRegistryString(m_PrimaryRegKey, m_DateValue, "")
            LS_str_key_org = ReadRegistryString(m_SecondaryRegKey, m_InstallValue2, "")
            LS_ret_sakusei_hi_org = ReadRegistryString(m_PrimaryRegKey, m_InstallValue, "")
            LS_ret_kyanseru = ReadRegistryString(m_PrimaryRegKey, m_TempValue, "")

            LS_str_key_org = DecryptWithKey(LS_str_key_org, m_SecondaryKey)
            LS_ret_sakusei_hi_org = DecryptWithKey(LS_ret_sakusei_hi_org, m_PrimaryKey)

            '** 異常な未来の日付はエラー(-9)
            If Val(LS_str_key_org) > Val(LS_now_date) _
                        Or Val(LS_ret_sakusei_hi_org) > Val(LS_now_date) Then
                Return -9
            End If
            ' Both install copies must equal today; a single matching copy falls through to the
            ' other checks.
            If LS_str_key_org = LS_now_date And LS_ret_sakusei_hi_org = LS_now_date Then
                Return 1
            End If

            LS_ret_kyanseru = DecryptWithKey(LS_ret_kyanseru, m_PrimaryKey)
            If LS_now_date = LS_ret_kyanseru Then
                Return 1
            End If

            ' Checked before decrypting, so a missing secondary start date means the trial never
            ' started.
            If LS_str_key.Trim = "" Then
                Return -1
            End If

            LS_str_key = DecryptWithKey(LS_str_key, m_SecondaryKey)
            LS_ret_sakusei_hi = DecryptWithKey(LS_ret_sakusei_hi, m_PrimaryKey)
            '** 異常な未来の日付はエラー(-9)
            If Val(LS_str_key) > Val(LS_now_date) _
                        Or Val(LS_ret_sakusei_hi) > Val(LS_now_date) Then
                Return -9
            End If
            ' Compared after trimming; any difference, including a missing primary copy, gives -2.
            If LS_str_key.Trim <> LS_ret_sakusei_hi.Trim Then
                Return -2
            End If
            ' Elapsed days come from GetDaysBetween on the two yyyyMMdd values. The earlier
            ' future-date check keeps the count from being negative.
            daysLeft = CInt(m_TrialDays - GetDaysBetween(ParseInteger(LS_str_key), ParseInteger(LS_now_date)))
            If daysLeft < 0 Then
                Return -9
            End If
            m_RemainingDays = daysLeft
            Return 2
        End Function

        ''' <summary>
        ''' Requires the name and key to be present in both locations, the two copies of each to
        ''' match after decryption, and the pair to match a generated key under either salt. The
        ''' dates are read and decrypted only to fill m_CurrentDate.
        ''' </summary>
        Private Function IsRegistered() As Boolean
            Dim LS_str_key As String
            Dim LS_str_key2 As String = ""
            LS_str_key = ""
            Dim LS_maint_key As String
            Dim LS_maint_key2 As String = ""
            LS_maint_key = ""
            Dim LS_serial_key As String
            Dim LS_serial_key2 As String = ""
            LS_serial_key = ""
            LS_str_key2 = ReadRegistryString(m_SecondaryRegKey, m_DateValue2, "")
            LS_str_key = ReadRegistryString(m_PrimaryRegKey, m_DateValue, "")
            LS_maint_key2 = ReadRegistryString(m_SecondaryRegKey, m_NameValue2, "")
            LS_maint_key = ReadRegistryString(m_PrimaryRegKey, m_NameValue, "")
            LS_serial_key2 = ReadRegistryString(m_SecondaryRegKey, m_CancelValue2, "")
            LS_serial_key = ReadRegistryString(m_PrimaryRegKey, m_CancelValue, "")

            If LS_maint_key2.Trim = "" Then
                Return False
            End If
            If LS_maint_key.Trim = "" Then
                Return False
            End If
            If LS_serial_key2.Trim = "" Then
                Return False
            End If
            If LS_serial_key.Trim = "" Then
                Return False
            End If

            LS_str_key2 = DecryptWithKey(LS_str_key2, m_SecondaryKey)
            LS_str_key = DecryptWithKey(LS_str_key, m_PrimaryKey)
            LS_maint_key2 = DecryptWithKey(LS_maint_key2, m_SecondaryKey)
            LS_maint_key = DecryptWithKey(LS_maint_key, m_PrimaryKey)
            LS_serial_key2 = DecryptWithKey(LS_serial_key2, m_SecondaryKey)
            LS_serial_key = DecryptWithKey(LS_serial_key, m_PrimaryKey)
            ' Stored before the copies are compared, so UserName and the other fields reflect the
            ' primary values even when the check then fails.
            m_UserName = LS_maint_key
            m_RegisteredNo = LS_serial_key
            m_CurrentDate = LS_str_key

            If LS_maint_key2 <> LS_maint_key Then Return False
            If LS_serial_key2 <> LS_serial_key Then Return False
            If MatchKey(LS_maint_key2, LS_serial_key2, m_KeyCode, True) Or MatchKey(LS_maint_key2, LS_serial_key2, m_KeyCode, False) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        '''  使用者名のチェックロジック
        ''' </summary>
        Private Function MatchKey(ByVal nameText As String, ByVal keyText As String, _
                                         Optional ByVal keyCode As String = "", _
                                         Optional ByVal altSalt As Boolean = False) As Boolean
            Dim LS_kakikae_key As String
            Dim LS_check_str As String = ""
            LS_kakikae_key = ""
            If m_PrimaryKey.Length = 0 Then Return False       '鍵(表)が空の間はどの解除キーも受け付けない
            ' An empty key code falls back to the one given at construction.
            If keyCode.Trim = "" Then
                keyCode = m_KeyCode
            End If
            LS_kakikae_key = ""
            ' The entered key is trimmed and upper-cased, and only the letters A to P are kept.
            ' Group separators and any other characters drop out, so "abcd efgh_ijkl-mnop" becomes
            ' "ABCDEFGHIJKLMNOP" before the comparison.
            keyText = keyText.Trim().ToUpper
            Dim Li_count As Integer = 0
            Dim LS_ckeck_str As String
            For Li_count = 0 To keyText.Length - 1
                LS_ckeck_str = keyText.Substring(Li_count, 1)
                If (LS_ckeck_str >= "A") And (LS_ckeck_str <= "P") Then
                    LS_kakikae_key = LS_kakikae_key + LS_ckeck_str
                End If
            Next
            LS_check_str = GenerateKey(keyCode, nameText, altSalt).ToUpper
            If LS_kakikae_key = LS_check_str Then
                Return True
            End If
            Return False
        End Function

        Private Function FormatKey(ByVal keyCode As String, ByVal nameText As String, _
                                         Optional ByVal altSalt As Boolean = False) As String
            Dim LS_formatted As String, LS_separator As String
            ' Puts a separator before the characters at positions 4, 8 and 12, making a 16-letter
            ' key "AAAA BBBB CCCC DDDD". The separator is an underscore for the alternate salt and
            ' a space otherwise. MatchKey discards either kind.
            Dim LS_key As String = GenerateKey(keyCode, nameText, altSalt)
            LS_formatted = ""
            LS_separator = " "
            If altSalt Then
                LS_separator = "_"
            Else
                LS_separator = " "
            End If
            LS_formatted = ""
            For Li_count As Integer = 0 To LS_key.Length - 1
                If Li_count = 4 Or Li_count = 8 Or Li_count = 12 Then
                    LS_formatted += LS_separator
                End If
                LS_formatted += LS_key.Substring(Li_count, 1)
            Next
            Return LS_formatted
        End Function

        ''' <summary>
        ''' 使用No作製  ライセンス番号を作製
        ''' </summary>
        Private Function GenerateKey(ByVal keyCode As String, ByVal nameText As String, _
                                         Optional ByVal altSalt As Boolean = False) As String
            Dim LS_license_no As String
            Dim ByxKey As Byte(), ByxData As Byte()
            Dim li_array_cal() As Integer, li_array_cal2() As Integer
            Dim Li_xorcode As Integer
            Dim LS_relicesu_no As String
            Dim Li_charcode As Integer = 0
            ReDim li_array_cal(15)
            ReDim li_array_cal2(7)
            LS_relicesu_no = ""
            LS_license_no = ""
            Dim sitei As String = ""
            ' Starting value for the running mix in the first loop.
            Li_xorcode = 2334

            If Not altSalt Then
                sitei = PrimarySalt
            Else
                sitei = SecondarySalt
            End If

            ' Names of 12 or more characters are used as given, case kept. Shorter ones are padded
            ' with the seed, cut to 12 characters and upper-cased, so "ab" becomes "AB5HJK12FHYU".
            If nameText.Length < 12 Then
                nameText = (nameText + DefaultKeySeed).Substring(0, 12).ToUpper
            End If

            ' MD5 gives exactly 16 bytes, which matches the 16 passes below; the salt supplies one
            ' byte per pass.
            ByxData = ComputeHash(System.Text.Encoding.GetEncoding(icode).GetBytes(keyCode + nameText))
            ByxKey = System.Text.Encoding.GetEncoding(icode).GetBytes(sitei)

            For Li_count As Integer = 0 To 15
                ' Each pass adds the hash byte, the salt byte and the previous value with two
                ' right shifts of it, then keeps the total below 2^26. That keeps the running
                ' value within Integer range. Its low byte picks the table entry.
                Li_xorcode = CInt((CInt(ByxData(Li_count)) + ByxKey(Li_count) + Li_xorcode + (Li_xorcode >> 3) _
                                 + (Li_xorcode >> 11)) Mod 2 ^ 26)
                li_array_cal(Li_count) = m_EncodeTable(Li_xorcode Mod 256)
            Next
            ' Folds 16 values into 8 by adding byte i and byte i+8 modulo 256.
            For Li_count As Integer = 0 To 7
                li_array_cal2(Li_count) = (li_array_cal(Li_count) + li_array_cal(Li_count + 8)) Mod 256
            Next
            LS_license_no = ""
            ' Each byte becomes two letters, from its high and low nibble added to "A", so every
            ' character is in A to P. For example, 0x3C gives "D" and "M". This is why MatchKey
            ' keeps only A to P.
            For Li_count As Integer = 0 To 7
                LS_license_no += Chr(65 + (li_array_cal2(Li_count) >> 4))
                LS_license_no += Chr(65 + li_array_cal2(Li_count) Mod 16)
            Next
            Return LS_license_no
        End Function

        ''' <summary>
        ''' 登録者名と認証Noをレジストリーに書込む
        ''' </summary>
        ''' <param name="nameText">登録者名</param>
        ''' <param name="keyText">認証Ｎｏ</param>
        ''' <returns>1:登録成功 -1:登録失敗</returns>
        Private Function WriteRegistration(ByVal nameText As String, ByVal keyText As String) As Integer
            ' Trims both inputs and accepts the pair only if it matches under either salt. It
            ' writes the secondary and primary copies of the name, then of the key, with the same
            ' keys IsRegistered decrypts them with. Each write's return value is overwritten by
            ' the next, and 1 is returned once the key check passes.
            Dim LI_wrirt_ret As Integer = 0
            nameText = nameText.Trim
            keyText = keyText.Trim
            If Not MatchKey(nameText, keyText, m_KeyCode, False) And Not MatchKey(nameText, keyText, m_KeyCode, True) Then
                Return -1
            End If
            LI_wrirt_ret = WriteRegistryValue(m_SecondaryRegKey, m_NameValue2, EncryptWithKey(nameText, m_SecondaryKey))
            LI_wrirt_ret = WriteRegistryValue(m_PrimaryRegKey, m_NameValue, EncryptWithKey(nameText, m_PrimaryKey))
            LI_wrirt_ret = WriteRegistryValue(m_SecondaryRegKey, m_CancelValue2, EncryptWithKey(keyText, m_SecondaryKey))
            LI_wrirt_ret = WriteRegistryValue(m_PrimaryRegKey, m_CancelValue, EncryptWithKey(keyText, m_PrimaryKey))
            Return 1
        End Function

        Private Sub RemoveValue(ByVal valueName As String)
            ' Works only on the primary path.
            DeleteRegistryValue(m_PrimaryRegKey, valueName)
        End Sub

        ''' <summary>
        ''' Clear releases the provider once the 16-byte hash is taken.
        ''' </summary>
        Private Function ComputeHash(ByVal data As Byte()) As Byte()
            Dim hash As Byte()
            Dim md5 As New MD5CryptoServiceProvider()
            hash = md5.ComputeHash(data)
            md5.Clear()
            Return hash
        End Function

        ''' <summary>
        ''' Stores the parameters and builds the keys, paths and value names. It then runs
        ''' InitializeDates before any check, so a first run records its start date. A matching
        ''' owner and key passed in, using only the alternate salt and not the reserved name, gives
        ''' code 6 and returns early, skipping the trial messages. Otherwise a stored registration
        ''' gives 7, or the trial result is mapped to a status.
        ''' </summary>
        Private Sub Setup(ByVal productName As String, ByVal ownerName As String, ByVal licenseKey As String, _
                          ByVal keyCode As String, ByVal projectName As String, ByVal trialDays As Integer, _
                          ByVal reservedName As String, ByVal warnDays As Integer, ByVal urgentDays As Integer)
            Dim LI_catchno As Integer = 0
            m_StatusCode = StatusUnknown
            m_KeyCode = keyCode
            m_ProjectName = projectName
            m_TrialDays = trialDays
            m_ReservedName = reservedName
            m_WarnDays = warnDays
            m_UrgentDays = urgentDays
            m_PrimaryKey = GetKeyBytes("")
            m_SpareKey = GetKeyBytes("")
            m_SecondaryKey = GetKeyBytes("")
            Dim LS_flag As String, LS_reserved As String

            If productName.Trim <> "" Then
                m_ProductName = productName
            Else
                m_ProductName = DecryptWithKey(m_DefaultProductName, m_PrimaryKey)
            End If
            ' The two paths differ in both the decrypted seed and the key used to encrypt the
            ' project name. Changing the project name therefore moves all stored data to new
            ' locations.
            m_PrimaryRegKey = DecryptWithKey(PrimaryPathSeed, m_PrimaryKey) + EncryptWithKey(m_ProjectName, m_PrimaryKey)
            m_SecondaryRegKey = DecryptWithKey(SecondaryPathSeed, m_PrimaryKey) + EncryptWithKey(m_ProjectName, m_SecondaryKey)
            m_NameValue = EncryptWithKey(NameLabel, m_PrimaryKey)
            m_CancelValue = EncryptWithKey(CancelLabel, m_PrimaryKey)
            m_DateValue = EncryptWithKey(DateLabel, m_PrimaryKey)
            m_InstallValue = EncryptWithKey(InstallLabel, m_PrimaryKey)
            m_TempValue = EncryptWithKey(TempLabel, m_PrimaryKey)
            m_NameValue2 = EncryptWithKey(NameLabel, m_SecondaryKey)
            m_CancelValue2 = EncryptWithKey(CancelLabel, m_SecondaryKey)
            m_DateValue2 = EncryptWithKey(DateLabel, m_SecondaryKey)
            m_InstallValue2 = EncryptWithKey(InstallLabel, m_SecondaryKey)
            InitializeDates()
            LS_flag = CStr(ReadRegistryValue(m_PrimaryRegKey, m_FlagValueName, "0"))

            If ownerName.Trim <> "" Then
                LS_reserved = DecryptWithKey(m_ReservedName, m_PrimaryKey)
                If ownerName.Trim <> LS_reserved.Trim Then
                    ' Only the alternate salt is accepted for keys passed to the constructor,
                    ' while IsRegistered accepts either salt.
                    If MatchKey(ownerName, licenseKey, m_KeyCode, True) Then
                        m_StatusCode = StatusRegistered
                        Return
                    End If
                End If
            End If

            If IsRegistered() Then
                m_StatusCode = StatusActive
            Else
                ' On return, LI_catchno holds the remaining trial days for code 2.
                Select Case CheckTrialPeriod(LI_catchno)
                    Case 2
                        m_StatusCode = StatusTrial
                    Case 1
                        ' Result 1 (install values or temporary value equal to today) counts as
                        ' active for the day.
                        m_StatusCode = StatusActive
                    Case -1
                        m_StatusCode = StatusNotInstalled
                    Case -2
                        m_StatusCode = StatusExpired
                    Case -9
                        '異常な未来の日付はエラー(-9)
                        m_StatusCode = StatusInvalid
                    Case Else
                        m_StatusCode = StatusUnknown
                End Select
            End If

            If m_StatusCode = StatusTrial Then
                ' With urgentDays 3 and warnDays 10: 2 days left shows the error box, 7 shows the
                ' warning box, and 11 shows neither. The warning needs more than urgentDays left,
                ' so with urgentDays -1 its range becomes 0 to warnDays.
                If m_UrgentDays >= 0 And LI_catchno <= m_UrgentDays Then
                    MessageBox.Show(DecryptWithKey(m_msgUrgentTitle, m_PrimaryKey) & vbCrLf & vbCrLf _
                           & DecryptWithKey(m_msgUrgentBody, m_PrimaryKey) & vbCrLf & vbCrLf _
                           & DecryptWithKey(m_msgFooter, m_PrimaryKey) _
                           & CStr(LI_catchno), "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

                If m_WarnDays >= 0 And LI_catchno > m_UrgentDays And _
                      LI_catchno <= m_WarnDays Then
                    MessageBox.Show(DecryptWithKey(m_msgWarningTitle, m_PrimaryKey) & vbCrLf & vbCrLf _
                           & DecryptWithKey(m_msgWarningBody, m_PrimaryKey) & vbCrLf & vbCrLf & vbCrLf _
                           & DecryptWithKey(m_msgFooter, m_PrimaryKey) _
                           & CStr(LI_catchno), "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Turns a YYYYMMDD integer into "#M/D/YYYY#" without leading zeros. Values below 19700101
        ''' give a fixed string. The / divisions produce fractions below 0.5 in both places, so CInt
        ''' never rounds up.
        ''' </summary>
        Public Function FormatAccessDate(ByVal value As Integer) As String
            If value < 19700101 Then
                Return "#01/01/1970#"
            End If
            Dim Li_DD As Integer, Li_MM_tuki As Integer
            Dim LI_YYYY As Integer = CInt(value / 10000)
            Li_MM_tuki = CInt((value Mod 10000) / 100)
            Li_DD = value Mod 100
            Return "#" + Li_MM_tuki.ToString() + _
                        "/" + Li_DD.ToString() + _
                        "/" + LI_YYYY.ToString() + "#"
        End Function

        ''' <summary>
        ''' 指定文字列を含む位置から右を返す
        ''' </summary>
        ''' <param name="text">検索対象文字列</param>
        ''' <param name="search">検索文字列</param>
        Public Function SubstringAfter(ByVal text As String, ByVal search As String) As String
            ' Matches without regard to case by upper-casing both strings and returns what follows
            ' the first match, or an empty string when there is none. DecryptWithKey uses it to
            ' take off the checksum.
            Dim LI_pos As Integer = text.ToUpper.IndexOf(search.ToUpper)
            If LI_pos < 0 Then
                Return ""
            End If
            Return SubstringFrom(text, LI_pos + search.Length)
        End Function

        ''' <summary>
        ''' 指定位置から右抽出
        ''' </summary>
        ''' <param name="text">対象文字列</param>
        ''' <param name="position">範囲位置(0開始)</param>
        Public Function SubstringFrom(ByVal text As String, ByVal position As Integer) As String
            ' A negative position returns the whole text, and a position past the end returns an
            ' empty string.
            If position < 0 Then
                Return text
            End If
            If text.Length < position Then
                Return ""
            End If
            Return text.Substring(position, text.Length - position)
        End Function

        ''' <summary>
        ''' 指定位置から左抽出
        ''' </summary>
        ''' <param name="text">対象文字列</param>
        ''' <param name="position">範囲位置(0開始)</param>
        Public Function SubstringTo(ByVal text As String, ByVal position As Integer) As String
            ' A negative position gives an empty string, and a position past the end returns the
            ' whole text.
            If position < 0 Then
                Return ""
            End If
            If text.Length < position Then
                Return text
            End If
            Return text.Substring(0, position)
        End Function

        ''' <summary>
        ''' 指定文字を含む位置から左を返す
        ''' </summary>
        ''' <param name="text">検索対象文字列</param>
        ''' <param name="search">検索文字列</param>
        Public Function SubstringBefore(ByVal text As String, ByVal search As String) As String
            ' Returns the whole text when there is no match, so text without a checksum separator
            ' passes through unchanged.
            Dim LI_pos As Integer = text.ToUpper.IndexOf(search.ToUpper)
            If LI_pos < 0 Then
                Return text
            End If
            Return SubstringTo(text, LI_pos)
        End Function

        ''' <summary>
        ''' Counts calendar days from fromDate to toDate; the result is negative when toDate is
        ''' earlier.
        ''' </summary>
        Public Function GetDaysBetween(ByVal fromDate As Integer, ByVal toDate As Integer) As Long
            Dim LD_tarekiRe As System.DateTime = System.DateTime.Parse(FormatAccessDate(fromDate))
            Dim LD_tarekiRe2 As System.DateTime = System.DateTime.Parse(FormatAccessDate(toDate))
            Return DateDiff(DateInterval.Day, LD_tarekiRe, LD_tarekiRe2)
        End Function

        Public Function ReadRegistryString(ByVal keyName As String, ByVal valueName As String, ByVal defaultValue As Object) As String
            Return CStr(ReadRegistryValue(keyName, valueName, defaultValue))
        End Function

        Public Function ReadRegistryValue(ByVal keyName As String, ByVal valueName As String, ByVal defaultValue As Object) As Object
            Try
                Dim LO_readflg As Object
                ' The key name is cut at the first NUL character. OpenSubKey returns Nothing for a
                ' missing key, so GetValue then throws NullReferenceException, which is caught
                ' below and gives the default.
                Dim LO_KEY As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyName.Split(ChrW(0))(0))     'Windows と同じく NUL 以降のキー名は無視

                LO_readflg = LO_KEY.GetValue(valueName)
                LO_KEY.Close()

                ' String values are trimmed, so stored text loses leading and trailing spaces.
                If TypeOf LO_readflg Is String Then
                    LO_readflg = CStr(LO_readflg).Trim()
                End If

                If LO_readflg Is Nothing Then
                    '　取得に失敗したら代替値を返す
                    Return defaultValue
                End If
                Return LO_readflg

            Catch ex As NullReferenceException
                Return defaultValue
            End Try
        End Function

        Public Function WriteRegistryValue(ByVal keyName As String, ByVal valueName As String, ByVal value As Object) As Integer
            Try
                '新規作成
                Dim LO_KEY As RegistryKey = _
                        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(keyName.Split(ChrW(0))(0), _
                        RegistryKeyPermissionCheck.ReadWriteSubTree)
                '値の書き込み
                LO_KEY.SetValue(valueName, value)
                LO_KEY.Close()
                Return 1
            Catch ex As Exception
                MsgBox("RegistrySet Error " & ex.Message)
                Return -1
            End Try
        End Function

        Public Sub DeleteRegistryValue(ByVal keyName As String, ByVal valueName As String)
            ' Opened for writing. A missing key leaves LO_KEY as Nothing, and the resulting
            ' exception is swallowed inside the Try. DeleteValue with False does not throw when
            ' the value is absent.
            Dim LO_KEY As RegistryKey = _
                Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyName.Split(ChrW(0))(0), True)

            Try
                LO_KEY.DeleteValue(valueName, False)
                LO_KEY.Close()
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Each output byte mixes the plain byte, the previous output byte, shifted terms of a
        ''' running checksum and the next key byte. The total is reduced to 0–255 and passed through
        ''' the encode table. The checksum adds each plain byte, modulo 65535, starting from
        ''' checkSum, so decryption must use the same starting value. The output is Base64,
        ''' optionally followed by "~!" and the checksum in hex.
        ''' </summary>
        Public Function EncryptWithKey(ByVal text As String, ByVal key() As Byte, _
                                         Optional ByVal checkSum As Integer = 0, _
                                         Optional ByVal withCheckSum As Boolean = False) As String
            Dim byxCalc() As Byte
            Dim ByxTemp As Byte
            Dim int_bar As Integer
            Dim LS_check_Sum As String
            Dim Li_count As Integer
            Dim intCheckSum As Integer
            Dim ByxData As Byte() = System.Text.Encoding.GetEncoding(icode).GetBytes(text)
            intCheckSum = 0
            ReDim byxCalc(ByxData.Length - 1)
            ByxTemp = 0
            ByxTemp = 0
            intCheckSum = checkSum
            int_bar = 0

            Dim int_pre As Integer
            For Li_count = 0 To ByxData.Length - 1
                int_pre = CInt(ByxData(Li_count)) + ByxTemp + (intCheckSum >> 5) + (intCheckSum >> 3) _
                        + intCheckSum + If(key.Length > 0, key(int_bar), 0)
                While int_pre >= 256
                    int_pre -= 256
                End While
                byxCalc(Li_count) = m_EncodeTable(int_pre)
                ByxTemp = byxCalc(Li_count)
                intCheckSum += ByxData(Li_count)
                While intCheckSum >= 65535
                    intCheckSum -= 65535
                End While
                int_bar += 1
                ' The key index wraps around, so the key bytes repeat over long texts.
                If int_bar > key.Length - 1 Then
                    int_bar = 0
                End If
            Next

            LS_check_Sum = Convert.ToString(intCheckSum, 16)

            If Not withCheckSum Then
                Return System.Convert.ToBase64String(byxCalc)
            End If
            Return System.Convert.ToBase64String(byxCalc) + ChecksumSeparator + LS_check_Sum
        End Function

        ''' <summary>
        ''' Takes off any "~!" checksum and Base64-decodes the rest, then undoes EncryptWithKey byte
        ''' by byte. It subtracts the same terms, using the previous cipher byte and the running
        ''' checksum of recovered bytes, and wraps the result into 0–255. Text that is not Base64
        ''' makes FromBase64String throw, and no caller in this class catches it.
        ''' </summary>
        Public Function DecryptWithKey(ByVal text As String, ByVal key() As Byte, _
                                         Optional ByVal checkSum As Integer = 0, _
                                         Optional ByRef isValid As Boolean = True) As String
            Dim byxCalc() As Byte
            Dim ByxTemp As Byte
            Dim int_bar As Integer
            Dim LS_check_Sum As String
            Dim Li_count As Integer
            Dim intCheckSum As Integer = 0
            LS_check_Sum = ""
            ByxTemp = 0
            LS_check_Sum = SubstringAfter(text, ChecksumSeparator)
            text = SubstringBefore(text, ChecksumSeparator)
            Dim ByxData As Byte() = System.Convert.FromBase64String(text)
            ReDim byxCalc(ByxData.Length - 1)
            ByxTemp = 0
            intCheckSum = checkSum
            int_bar = 0

            Dim int_pre As Integer, li_check_sum2 As Integer
            For Li_count = 0 To ByxData.Length - 1
                int_pre = CInt(m_DecodeTable(ByxData(Li_count))) - ByxTemp - (intCheckSum >> 5) - (intCheckSum >> 3) _
                        - intCheckSum - If(key.Length > 0, key(int_bar), 0)
                While int_pre < 0
                    int_pre += 256
                End While
                byxCalc(Li_count) = CByte(int_pre)
                int_bar += 1
                If int_bar > key.Length - 1 Then
                    int_bar = 0
                End If
                intCheckSum += byxCalc(Li_count)
                While intCheckSum >= 65535
                    intCheckSum -= 65535
                End While
                ' The previous cipher byte, not the recovered byte, feeds the next step, matching
                ' EncryptWithKey's use of its previous output byte.
                ByxTemp = ByxData(Li_count)
            Next

            If LS_check_Sum.Trim = "" Then
                isValid = True
            Else
                ' isValid is True when the recomputed checksum equals the hex value after the
                ' separator, or when there is no checksum; a suffix that is not hex throws here.
                li_check_sum2 = Convert.ToInt32(LS_check_Sum.Trim, 16)
                If li_check_sum2 = intCheckSum Then
                    isValid = True
                Else
                    isValid = False
                End If
            End If

            Return System.Text.Encoding.GetEncoding(icode).GetString(byxCalc)
        End Function

        ''' <summary>
        ''' Any zero byte becomes 3, so a key byte never adds zero in EncryptWithKey's mix.
        ''' </summary>
        Public Function GetKeyBytes(ByVal text As String) As Byte()
            Dim li As Integer
            Dim xd() As Byte = System.Text.Encoding.GetEncoding(icode).GetBytes(text)
            For li = 0 To xd.Length - 1
                If xd(li) = 0 Then
                    xd(li) = 3
                End If
            Next
            Return xd
        End Function

        ''' <summary>
        ''' 文字列の先頭の数値部分を整数で返す
        ''' </summary>
        Public Function ParseInteger(ByVal text As String) As Integer
            Try
                text = text.Trim
                If IsNothing(text) Then
                    Return 0
                End If
                If text.Trim = "" Then
                    Return 0
                End If
                text = ExtractNumber(text)
                Return CInt(text)
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Used for arguments that are not strings. It converts the value with ToString and
        ''' extracts its leading number as the string overload does.
        ''' </summary>
        Private Function ParseInteger(ByVal value As Object) As Integer
            Dim LS_str As String = ""
            Try
                If IsNothing(value) Then
                    Return 0
                End If
                If value = "" Then
                    Return 0
                End If
                LS_str = value.ToString
                LS_str = ExtractNumber(LS_str)
                Return CInt(LS_str)
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Keeps digits, skips commas, and keeps the first "-" and the first "." wherever they
        ''' appear. It stops at a second "-" or "." or at any other character. So "1,234.5x" gives
        ''' "1234.5", while "12-3-4" gives "12-3", which CInt in ParseInteger cannot convert and
        ''' turns into 0.
        ''' </summary>
        Private Function ExtractNumber(ByVal text As String) As String
            Dim LI_ch As String
            Dim LB_kime As Boolean, LB_ten As Boolean
            Dim LS_ret As String = ""
            LI_ch = ""
            LB_kime = False
            LB_ten = False
            Dim Li_char As Integer
            For Li_char = 0 To text.Length - 1
                LI_ch = text.Substring(Li_char, 1)
                Select Case LI_ch
                    Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                        LS_ret += LI_ch
                    Case "-"
                        If Not LB_kime Then
                            LS_ret += LI_ch
                            LB_kime = True
                        Else
                            Return LS_ret
                        End If
                    Case ","
                    Case "."
                        If Not LB_ten Then
                            LS_ret += LI_ch
                            LB_ten = True
                        Else
                            Return LS_ret
                        End If
                    Case Else
                        Return LS_ret
                End Select
            Next
            Return LS_ret
        End Function

    End Class
End Module
