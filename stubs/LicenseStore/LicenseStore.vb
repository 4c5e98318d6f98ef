''' <summary>
''' STAND-IN (stub) for the protection module, which the program calls but never defines.
''' It holds only the called members, and each is a real check (no key, no bypass):
''' - CheckLicense(0): the OS check named at its caller (Windows 2000/XP and older are refused,
'''   through WindowsVersion.GetVersionCode; other systems, Linux/Mono included, pass).
''' - IsStoredCodeValid: the settings root HKCU\Software\Miroza\Reg\Fcode can be opened for writing
'''   (it gates every settings read/write).
''' - IsCodeConsistent: the AES-256 code the .Fx encryption rests on gives the known answer of
'''   FIPS-197 (Appendix C.3) (it gates .Fx encryption).
''' - GetSerialNumber(index): the licence parameter stored as value "&lt;index&gt;" under
'''   HKCU\Software\Miroza\Reg\Fcode\License, or "" when none is stored.
''' </summary>
Public Module LicenseStore

    Private Const SettingsRoot As String = "Fcode"
    Private Const LicenseKey As String = "License"

    ''' <summary>使用できる OS か（False：WindowsXp, 2000 以下）</summary>
    Public Function CheckLicense(ByVal mode As Integer) As Boolean
        Select Case Environment.OSVersion.Platform
            Case PlatformID.Win32NT
                ' 5.x = Windows 2000 / XP / Server 2003 (XP x64)
                Return WindowsVersion.GetVersionCode() > WindowsVersion.WindowsXpCode + 1
            Case PlatformID.Win32S, PlatformID.Win32Windows, PlatformID.WinCE
                Return False
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>保存されたライセンス項目（0=Exe SN, 1=Rank8, 2=サイズ上限, 3=Para03, 98=メモ, 99=YMD）。無い時は ""</summary>
    Public Function GetSerialNumber(ByVal index As Integer) As String
        Return CStr(AppStartup.Registry.ReadSetting(SettingsRoot, LicenseKey, index.ToString(), ""))
    End Function

    ''' <summary>設定の保存先（HKCU\Software\Miroza\Reg\Fcode）に書込みできるか</summary>
    Public Function IsStoredCodeValid() As Boolean
        Try
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & AppStartup.CompanyName & "\Reg\" & SettingsRoot)
                Return key IsNot Nothing
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>AES-256 の既知解テスト（FIPS-197 C.3）に合うか</summary>
    Public Function IsCodeConsistent() As Boolean
        Try
            Dim key(31) As Byte, plain(15) As Byte
            For i As Integer = 0 To 31
                key(i) = CByte(i)
                If i < 16 Then plain(i) = CByte(i * 17)
            Next
            Using aes As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create()
                aes.Mode = System.Security.Cryptography.CipherMode.ECB
                aes.Padding = System.Security.Cryptography.PaddingMode.None
                aes.Key = key
                Return BitConverter.ToString(aes.CreateEncryptor().TransformFinalBlock(plain, 0, 16)) =
                    "8E-A2-B7-CA-51-67-45-BF-EA-FC-49-90-4B-49-60-89"
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
