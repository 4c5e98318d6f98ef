''' <summary>
''' 設定値の文字列暗号(レジストリ・セットファイル用)。
''' 鍵テキストの SHA-512 から AES 鍵と検査鍵を作り、Base64 文字列で返す。
''' IV は平文の HMAC から作るので、同じ平文と鍵からはどの PC でも同じ暗号文になる。
''' 復号時はその HMAC で鍵違い・破損を検出する。
''' </summary>
Public Module Cipher
    ''' <summary>暗号の状態(Provider が Nothing なら未初期化)</summary>
    Public Structure CipherState
        Public Provider As System.Security.Cryptography.SymmetricAlgorithm
        Public MacKey As Byte()
    End Structure

    ''' <summary>復号失敗フラグ(AppStartup 用)</summary>
    Public LastDecryptFailed As Boolean
    ''' <summary>復号失敗フラグ(ArchiveFacade 用)</summary>
    Public ErrorFlag As Boolean
    ''' <summary>復号失敗フラグ(AppSettings 用)</summary>
    Public SettingsDecryptFailed As Boolean

    Private Const IvLength As Integer = 16

    ''' <summary>鍵を設定する</summary>
    Public Sub SetKey(ByRef state As CipherState, ByVal key As String)
        Dim material As Byte()
        Using sha As System.Security.Cryptography.SHA512 = System.Security.Cryptography.SHA512.Create()
            material = sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(If(key, "")))
        End Using
        Dim provider As System.Security.Cryptography.SymmetricAlgorithm = System.Security.Cryptography.Aes.Create()
        provider.Mode = System.Security.Cryptography.CipherMode.CBC
        provider.Padding = System.Security.Cryptography.PaddingMode.PKCS7
        provider.Key = material.Take(32).ToArray()
        state.Provider = provider
        state.MacKey = material.Skip(32).ToArray()
    End Sub

    ''' <summary>暗号化(Base64 文字列)。未初期化なら ""。</summary>
    Public Function EncryptText(ByRef state As CipherState, ByVal plain As String) As String
        If IsNothing(state.Provider) Then Return ""
        Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(If(plain, ""))
        Dim iv As Byte() = MakeIv(state, data)
        Using transform As System.Security.Cryptography.ICryptoTransform = state.Provider.CreateEncryptor(state.Provider.Key, iv)
            Return Convert.ToBase64String(iv.Concat(transform.TransformFinalBlock(data, 0, data.Length)).ToArray())
        End Using
    End Function

    ''' <summary>
    ''' 復号。例外は出さない。"" は "" を返す。鍵違い・破損は "" を返し failed を True にする。
    ''' resetFlag = True なら先に failed を False に戻す(False なら累積)。
    ''' </summary>
    Public Function DecryptText(ByRef state As CipherState, ByVal cipherText As String, ByRef failed As Boolean, ByVal resetFlag As Boolean) As String
        If resetFlag Then failed = False
        If If(cipherText, "") = "" Then Return ""
        Try
            Dim packed As Byte() = Convert.FromBase64String(cipherText)
            Dim iv As Byte() = packed.Take(IvLength).ToArray()
            Using transform As System.Security.Cryptography.ICryptoTransform = state.Provider.CreateDecryptor(state.Provider.Key, iv)
                Dim data As Byte() = transform.TransformFinalBlock(packed, IvLength, packed.Length - IvLength)
                If MakeIv(state, data).SequenceEqual(iv) Then Return System.Text.Encoding.UTF8.GetString(data)
            End Using
        Catch ex As Exception
        End Try
        failed = True
        Return ""
    End Function

    ''' <summary>storedText がこの鍵で正しく復号できれば True("" は False)</summary>
    Public Function VerifyText(ByRef state As CipherState, ByVal storedText As String) As Boolean
        Dim failed As Boolean = False
        DecryptText(state, storedText, failed, True)
        Return Not failed AndAlso If(storedText, "") <> ""
    End Function

    ''' <summary>平文の HMAC-SHA256 先頭 16 バイト(IV 兼 検査値)</summary>
    Private Function MakeIv(ByRef state As CipherState, ByVal data As Byte()) As Byte()
        Using mac As New System.Security.Cryptography.HMACSHA256(state.MacKey)
            Return mac.ComputeHash(data).Take(IvLength).ToArray()
        End Using
    End Function

#Region "別名"
    Public Sub Initialize(ByRef state As CipherState, ByVal key As String)
        SetKey(state, key)
    End Sub

    Public Sub InitKey(ByRef state As CipherState, ByVal key As String)
        SetKey(state, key)
    End Sub

    Public Function Encrypt(ByRef state As CipherState, ByVal plain As String) As String
        Return EncryptText(state, plain)
    End Function

    Public Function EncodeString(ByRef state As CipherState, ByVal plain As String) As String
        Return EncryptText(state, plain)
    End Function

    Public Function Decrypt(ByRef state As CipherState, ByVal cipherText As String, ByRef failed As Boolean, ByVal resetFlag As Boolean) As String
        Return DecryptText(state, cipherText, failed, resetFlag)
    End Function

    Public Function DecodeString(ByRef state As CipherState, ByVal cipherText As String, ByRef failed As Boolean, ByVal resetFlag As Boolean) As String
        Return DecryptText(state, cipherText, failed, resetFlag)
    End Function

    Public Function DecryptionStr(ByRef state As CipherState, ByVal cipherText As String, ByRef failed As Boolean, ByVal resetFlag As Boolean) As String
        Return DecryptText(state, cipherText, failed, resetFlag)
    End Function
#End Region
End Module
