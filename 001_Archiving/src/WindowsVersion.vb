''' <summary>
''' Derives one integer from the running OS version as major × 100 + minor, so 6.1 gives 601 and
''' 10.0 gives 1000, and compares it with the named constants. Each size function returns 64 below
''' the Windows 10 code and its own fixed value from 1000 upward. The version is read once into a
''' module field.
''' </summary>
Module WindowsVersion

    'OS関連定数
    Public Const Windows10Code As Integer = 1000  'Win10
    Public Const Windows81Code As Integer = 603  'Win8.1
    Public Const Windows8Code As Integer = 602  'Win8
    Public Const Windows7Code As Integer = 601  'Win7
    Public Const WindowsXpCode As Integer = 501  'WinXP

    Dim osInfo As OperatingSystem = Environment.OSVersion

    ''' <summary>
    ''' OSのMajorバージョン+マイナー
    ''' </summary>
    Public Function GetVersionCode() As Integer

        Dim major As Integer = osInfo.Version.Major '起動元のＯＳバージョン
        Dim minor As Integer = osInfo.Version.Minor

        Return major * 100 + minor

    End Function

    Public Function GetStructSizeA() As Integer

        Dim code As Integer

        code = GetVersionCode()

        If code >= Windows10Code Then
            Return 88
        Else
            Return 64
        End If

    End Function

    Public Function GetStructSizeB() As Integer

        Dim code As Integer
        code = GetVersionCode()

        If code >= Windows10Code Then
            Return 191
        Else
            Return 64
        End If

    End Function

    Public Function GetStructSizeC() As Integer

        Dim code As Integer
        code = GetVersionCode()

        If code >= Windows10Code Then
            Return 63
        Else
            Return 64
        End If

    End Function

End Module
