Imports System.Text
''' <summary>
''' 文字列定数
''' </summary>
Public Class WebDavClient
    ''' <summary>
    ''' Version
    ''' </summary>
    Public Const Version As String = "1.0.0.0,   2014/11/15"
    ''' <summary>
    ''' Set-Cookie
    ''' </summary>
    Public Const SetCookieHeader As String = "Set-Cookie"
    ''' <summary>
    ''' Content-Length
    ''' </summary>
    Public Const ContentLengthHeader As String = "Content-Length"
    ''' <summary>
    ''' atStatus
    ''' </summary>
    Public Const StatusCookieName As String = "atStatus"
    ''' <summary>
    ''' PHPSESSID
    ''' </summary>
    Public Const SessionCookieName As String = "PHPSESSID"
    ''' <summary>
    ''' 復帰コード　ASCII
    ''' </summary>
    Public Const CarriageReturn As String = Chr(&HD)
    ''' <summary>
    ''' 再分割標識
    ''' </summary>
    Public Const SplitSuffix As String = "-s"	'連番
    ''' <summary>
    ''' Default block marker. BuildSuffixedName writes it after the split marker and serial, so
    ''' "data" with serial 3 and block 2 becomes "data-s003_b2", and ParseSuffixedName searches for
    ''' it to undo that.
    ''' </summary>
    Public Const BlockSuffix As String = "_b"
    ''' <summary>
    ''' Site identifiers. Where a constant has a row in Sites, its value equals that row's column 0;
    ''' the other constants appear in no row of the table built in New.
    ''' </summary>
    Public Const SiteDrivee As String = "drivee"
    Public Const SiteTeracloud As String = "teracloud"
    Public Const SiteGoldenfrog As String = "goldenfrog"
    Public Const SiteBox As String = "box"
    Public Const SiteEfolder As String = "efolder"
    Public Const SiteGoo As String = "goo"
    Public Const SiteWebdavLolipop As String = "webdav-lolipop"
    Public Const SiteFiledock As String = "filedock"
    Public Const SitePowerfolder As String = "powerfolder"
    Public Const SiteGmx As String = "gmx"
    Public Const SiteStrato As String = "strato"
    Public Const SiteFinalbox As String = "finalbox"
    Public Const SiteStorageMadeEasy As String = "storagemadeeasy"
    Public Const SiteMydrive As String = "mydrive"
    Public Const SiteOpendrive As String = "opendrive"
    Public Const SiteYandex As String = "yandex"
    Public Const SiteMydisk As String = "mydisk"
    Public Const SiteMonaca As String = "monaca"
    Public Const SiteTOnline As String = "t-online"
    Public Const SiteAirdrive As String = "airdrive"
    Public Const SiteAdrive As String = "adrive"
    Public Const SiteSwissdisk As String = "swissdisk"
    Public Const SiteCiklone As String = "ciklone"
    Public Const SiteDriveonweb As String = "driveonweb"
    Public Const SiteCloudvault As String = "cloudvault"
    Public Const SiteFourShared As String = "4shared"
    Public Const SiteCubby As String = "cubby"
    Public Const SiteCloudme As String = "cloudme"
    Public Const SiteDrivehq As String = "drivehq"
    Public Const SiteMemopal As String = "memopal"
    Public Const SiteSafeCopyBackup As String = "safecopybackup"
    Public Const SiteKddi As String = "kddi"
    Public Const SiteLive As String = "live"
    Public Const SiteIdriveSync As String = "idrivesync"
    Public Const SiteNetFolder As String = "net-folder"

    ''' <summary>
    ''' Three result levels, numbered upward from success through warning to failure.
    ''' </summary>
    Public Const ResultSuccess As Integer = 0
    Public Const ResultWarning As Integer = 1
    Public Const ResultFailure As Integer = 2

    ''' <summary>
    ''' (,0) : enduser param, id
    ''' (,1) : name
    ''' (,2) : root_uri
    ''' </summary>
    Public Sites As String(,)

    Private Const EscapeEnabled As Boolean = True
    Private Const CaretEscape As String = "^~"
    ''' <summary>
    ''' Helper used by most of the string operations below. It is created in New, so these methods
    ''' need an instance built through that constructor.
    ''' </summary>
    Private utilities As AppUtilities
    Private fileManager As FileManager
    Private Const BangEscape As String = "!~"
    Public Sub New()
        ' Each row is id, display name and root URI. The literal holds 28 rows of 3 columns, so
        ' the bounds are Sites(0 To 27, 0 To 2). Rows of empty strings keep their slots, so code
        ' that walks the rows by index meets blank ids and has to skip them.
        Dim siteTable(,) As String = {
                               {"drivee", "Drivee", "https://dav-user.drivee.example"},
                               {"teracloud", "Tera", "https://futtsu.teracloud.jp"},
                               {"goldenfrog", "Dump_Truck", "https://dav.dumptruck.goldenfrog.com"},
                               {"box", "Box", "https://dav.box.com"},
                               {"efolder", "NTT_Biz", "https://www.efolder.jp"},
                               {"goo", "Goo", "https://storage.business.goo.ne.jp"},
                               {"webdav-lolipop", "webdav-lolipop", "https://dav-user.webdav-lolipop.example"},
                               {"filedock", "FileDock", "https://filedock.jp"},
                               {"powerfolder", "PowerFolder", "https://my.powerfolder.com"},
                               {"gmx", "GMX", "https://storage-file-us.gmx.com"},
                               {"strato", "HiDrive", "https://dav-user.hidrive.example"},
                               {"finalbox", "FinalBox", "https://finalbox.net"},
                               {"storagemadeeasy", "SME", "https://webdav.storagemadeeasy.com"},
                               {"mydrive", "MyDrive", "https://webdav.mydrive.ch"},
                               {"opendrive", "OpenDrive", "https://webdav.opendrive.com"},
                               {"yandex", "Yandex", "https://webdav.yandex.ru"},
                               {"mydisk", "MyDisk", "https://mydisk.com"},
                               {"monaca", "monaca", "https://dav-user.monaca.example"},
                               {"t-online", "t-online", "https://webdav.mediencenter.t-online.de/"},
                               {"", "", ""},
                               {"", "", ""},
                               {"ciklone", "Tracpath", "https://dav-user.ciklone.example"},
                               {"driveonweb", "DriveOnWeb", "https://storage.driveonweb.de"},
                               {"cloudvault", "Cloudvault", "https://files.cloudvault.ch"},
                               {"4shared", "4shared", "https://webdav.4shared.com"},
                               {"", "", ""},
                               {"", "", ""},
                               {"", "", ""}
                               }

        Sites = siteTable
        utilities = New AppUtilities
        fileManager = New FileManager
    End Sub
    ''' <summary>
    ''' 二重の区切り文字を一つにまとめる。
    ''' </summary>
    Public Function CollapseDoubleSlashes(ByVal path As String, Optional ByVal separator As String = "/") As String
        Dim doubleSeparator As String = separator + separator
        '　URIかパスかどちらか
        Dim head As String
        Dim tail As String
        Dim startIndex As Integer = 0
        Dim position As Integer = 0
        'http:// ....

        position = path.IndexOf(":" + doubleSeparator)
        If position >= 0 Then
            '　プロトコル部があればそれは飛ばす。
            startIndex = position + 2
        Else
            position = path.IndexOf(doubleSeparator)
            ' A path that itself begins with a doubled separator gets no protected head, so its
            ' leading pair collapses like any other.
            If position = 0 Then
                startIndex = 0
            Else
                ' A relative path with an inner separator but no leading one gets a separator
                ' prepended, so "a/b" becomes "/a/b". Paths starting with the separator or "."
                ' stay as they are, and so do names without any separator.
                If utilities.LeftChars(path, 1) = separator Or utilities.LeftChars(path, 1) = "." Then

                Else
                    position = path.IndexOf(separator)
                    If position > 0 Then
                        path = separator + path
                    End If
                End If
                startIndex = 0
            End If
        End If
        head = utilities.LeftChars(path, startIndex)
        tail = utilities.DropLeftChars(path, startIndex)

        tail = utilities.ReplaceIgnoreCase(tail, doubleSeparator, separator)
        '　二重 // 二重 \\　チェックリピート
        While tail.IndexOf(doubleSeparator) >= 0
            tail = utilities.ReplaceIgnoreCase(tail, doubleSeparator, separator)
        End While
        Return head + tail
    End Function
    Public Function GetUrlDirectory(ByVal url As String) As String
        'http:// ....
        url = url.Replace("://", "!^~")
        Dim directory As String = System.IO.Path.GetDirectoryName(url)
        directory = directory.Replace("\", "/")
        directory = directory.Replace("!^~", "://")
        Return directory
    End Function
    Public Function EncodeUrlPath(ByVal path As String, Optional ByVal separator As String = "/") As String
        '区切り文字とファイル名のページでパース
        Dim parts() As String = Split(path, separator)
        Dim result As String = ""
        For i As Integer = 0 To parts.Length - 1
            If i > 0 Then
                result += separator
            End If
            result += System.Web.HttpUtility.UrlEncode(parts(i)).Trim
        Next
        Return result
    End Function
    Public Function EncodeUrlPathWithCharset(ByVal path As String, ByVal codePage As Integer, Optional ByVal separator As String = "/") As String

        Dim parts() As String = Split(path, separator)
        Dim result As String = ""
        Dim bytes() As Byte

        For i As Integer = 0 To parts.Length - 1
            If i > 0 Then
                result += separator
            End If
            ' Splits the path like EncodeUrlPath, but converts each piece to bytes in the given
            ' code page and percent-encodes every byte. A character that takes two bytes in that
            ' code page therefore yields two %XX escapes.
            bytes = System.Text.Encoding.GetEncoding(codePage).GetBytes(parts(i))
            result += System.Web.HttpUtility.UrlEncode(bytes)
        Next
        Return result
    End Function
    Public Function EncodeUrlSegments(ByVal path As String, Optional ByVal separator As String = "/") As String
        '　URIとして適合化。
        '文字列を一旦分解する。
        '分解基準は　\　を基準とする。ファイル名が　/　を含むことは考えにくいので。
        path = utilities.ReplaceSameLengthChars(path, "\", "/")
        ' HttpUtility.UrlEncode leaves "!" unchanged, so any "!" is first moved aside as "^~".
        ' After that, every "!" in the output stands for "%", and DecodeFileName can reverse the
        ' mapping without ambiguity.
        path = utilities.ReplaceIgnoreCase(path, "!", "^~")

        Dim parts() As String = Split(path, separator) '区切り文字とファイル名のページでパース

        '各部分ごとにファイル名として適合化
        Dim result As String = ""
        For i As Integer = 0 To parts.Length - 1
            If i > 0 Then
                result += separator
            End If
            '% を　! にする。
            result += utilities.ReplaceIgnoreCase(System.Web.HttpUtility.UrlEncode(parts(i)), "%", "!")
        Next

        Return result
    End Function
    Public Function FindLongSegment(ByVal path As String, ByRef longSegment As String, Optional ByVal separator As String = "/", Optional ByVal maxLength As Integer = 237) As Integer
        Dim encoded As String
        Dim source As String
        Dim length As Integer = 0

        encoded = ""
        source = path
        Dim parts() As String = Split(source, separator) '区切り文字とファイル名のページでパース
        longSegment = ""
        ' Measures each piece as EncodeUrlSegments would store it. For the first piece whose
        ' encoded length exceeds maxLength, it returns that length negated and puts the raw piece
        ' in longSegment; a 240-character encoding against the default 237 returns -240. When
        ' every piece fits, it returns 1 and longSegment stays empty, so callers test the sign.
        For i As Integer = 0 To parts.Length - 1
            encoded = EncodeUrlSegments(parts(i))
            length = encoded.Length
            If length > maxLength Then
                longSegment = parts(i)
                Return -1 * length 'マイナス 1 * ファイル名長
            End If
        Next
        Return 1
    End Function
    Public Function EncodeFileNamePattern(ByVal pattern As String) As String
        Dim result As String
        Dim ch As String
        Dim items() As String
        Dim baseName As String = ""
        Dim extension As String = ""
        ch = ""
        result = ""

        items = Split(pattern, ",") '区切り文字とファイル名のページでパース
        ' Each comma-separated item is handled on its own. The extension is split off only when
        ' the last "." comes after the last "\", so a dot inside a folder name does not count, and
        ' the extension is appended unencoded. The base name is encoded one character at a time so
        ' "*" and "?" survive: "a b*.txt" gives "a+b*.txt".
        For i As Integer = 0 To items.Length - 1
            If i > 0 Then
                result += ","
            End If
            Dim encoded As String = ""
            Dim dotPos As Integer = items(i).LastIndexOf("."c)
            Dim slashPos As Integer = items(i).LastIndexOf("\"c)
            If slashPos < dotPos Then
                baseName = utilities.LeftChars(items(i), dotPos)
                extension = utilities.TextAfterLast(items(i), ".")
            Else
                baseName = items(i)
                extension = ""
            End If
            For j As Integer = 0 To baseName.Length - 1
                ch = baseName.Substring(j, 1)
                Select Case ch
                    Case "*"  '　atasterisk = "*"
                        encoded += ch
                    Case "?" '　question = "?"
                        encoded += ch
                    Case Else
                        ' A single "\" passed through EncodeUrlSegments comes out as "/", so
                        ' folder separators in a pattern become plain slashes.
                        encoded += EncodeUrlSegments(ch)
                End Select
            Next
            If extension <> "" Then
                encoded += "." + extension
            End If
            result += encoded
        Next
        Return result
    End Function
    Public Function DecodeFileName(ByVal fileName As String) As String
        ' Reverses EncodeUrlSegments in the opposite order. "!" goes back to "%" first so
        ' UrlDecode can read the escapes. "^~" goes back to "!" last, because an escaped "^~" only
        ' reappears after decoding.
        fileName = utilities.ReplaceIgnoreCase(fileName, "!", "%")
        fileName = System.Web.HttpUtility.UrlDecode(fileName)
        fileName = utilities.ReplaceIgnoreCase(fileName, "^~", "!")
        Return fileName
    End Function

    ''' <summary>
    ''' 使用可能文字のみを取り出す。
    ''' </summary>
    Public Function StripUnsafeChars(ByVal text As String) As String

        Dim ch As String = ""
        Dim unused As Integer = 0
        Dim collected As String = ""
        Dim builder As New Text.StringBuilder
        builder.Capacity = text.Length + 20

        text = text.Trim
        For i As Integer = 0 To text.Length - 1
            ch = text.Substring(i, 1)
            Select Case ch
                Case "A" To "Z"
                Case "a" To "z"
                Case "0" To "9"
                Case "+"
                Case "*"
                Case "="
                Case "/"
                Case CarriageReturn '復帰
                Case vbLf '改行
                Case Else
                    Continue For
            End Select
            builder.Append(ch)
            collected += ch
        Next
        Return builder.ToString
    End Function
    Public Function EncodeBase64Text(ByVal text As String, ByVal codePage As Integer, Optional ByVal key As String = "") As String
        key = key.Trim
        Dim bytes() As Byte
        Dim seed As Integer = 0
        Dim keyBytes() As Byte = {}

        bytes = {} '　バイナリ配列

        ' A key made only of spaces counts as no key, because it was trimmed. With a key, the call
        ' goes to EncryptCore with seed 0 and returns at once. Both paths therefore give Base64
        ' with "*" in place of "+".
        If key <> "" Then
            keyBytes = GetEncodingBytes(key, codePage)
            Return EncryptCore(text, keyBytes, seed, codePage)
        Else
            bytes = System.Text.Encoding.GetEncoding(codePage).GetBytes(text)
        End If

        Dim base64 As String = Convert.ToBase64String(bytes)
        '　ここで(+)を(*)へ変換
        Return utilities.ReplaceSameLengthChars(base64, "+", "*")
    End Function
    Public Function EncodeBase64Lines(ByVal text As String, ByVal codePage As Integer, Optional ByVal key As String = "") As String
        Dim lineCount As Integer
        Dim result As String = ""
        lineCount = 0
        Dim lines() As String = Split(text, vbCrLf)
        key = key.Trim
        Dim seed As Integer = 0
        Dim keyBytes() As Byte = {}
        If key <> "" Then
            keyBytes = GetEncodingBytes(key, codePage)
        End If
        result = ""
        ' Lines are split on CRLF only, and whitespace-only lines are dropped; each remaining line
        ' becomes one output line ending in CRLF. With a key, seed is shared across lines:
        ' EncryptCore leaves the checksum of the line it just produced in seed, and the next line
        ' is shifted by it. DecodeBase64Lines must therefore see the same lines in the same order,
        ' starting from seed 0.
        For i As Integer = 0 To lines.Length - 1
            If lines(i).Trim <> "" Then
                lineCount += 1
                If key <> "" Then
                    result = result + EncryptCore(lines(i), keyBytes, seed, codePage) + vbCrLf
                Else
                    ' Without a key each line is plain Base64, and lines do not depend on each
                    ' other.
                    result = result + EncodeBase64Text(lines(i), codePage) + vbCrLf
                End If
            End If
        Next

        Return result
    End Function
    Public Function DecodeBase64Text(ByVal text As String, ByVal codePage As Integer, Optional ByVal key As String = "") As String
        key = key.Trim '　バイナリ列を生成

        Dim bytes() As Byte
        Dim seed As Integer = 0
        Dim keyBytes() As Byte = {}

        bytes = {}

        ' With a key, this returns DecryptCore's result, which is empty text after a failure that
        ' DecryptCore has already reported. Without a key, malformed Base64 makes
        ' Convert.FromBase64String throw a FormatException to the caller.
        If key <> "" Then
            keyBytes = GetEncodingBytes(key, codePage)
            Return DecryptCore(text, keyBytes, seed, codePage)
        Else
            text = utilities.ReplaceSameLengthChars(text, "*", "+")
            bytes = Convert.FromBase64String(text)
        End If
        Return System.Text.Encoding.GetEncoding(codePage).GetString(bytes)
    End Function
    ''' <summary>
    ''' 行指向
    ''' Base64の文字列を行ごとに復号する
    ''' </summary>
    Public Function DecodeBase64Lines(ByVal text As String, ByVal codePage As Integer, Optional ByVal key As String = "", Optional ByRef lineCount As Integer = 0) As String
        Dim count As Integer
        Dim result As String = ""
        count = 0
        Dim lines() As String
        lines = Split(text, vbCrLf)
        key = key.Trim
        Dim seed As Integer = 0
        Dim keyBytes() As Byte = {}
        If key <> "" Then
            keyBytes = GetEncodingBytes(key, codePage)
        End If
        result = ""
        ' Mirrors EncodeBase64Lines. DecryptCore checksums the encrypted bytes, so after each line
        ' it reaches the same seed the encoder had. The chain holds as long as no non-blank line
        ' is added, removed or reordered; blank lines are skipped on both sides.
        For i As Integer = 0 To lines.Length - 1
            If lines(i).Trim <> "" Then
                count += 1
                If key <> "" Then
                    result = result + DecryptCore(lines(i), keyBytes, seed, codePage) + vbCrLf
                Else
                    result = result + DecodeBase64Text(lines(i), codePage) + vbCrLf
                End If
            End If
        Next
        ' lineCount is written only when the caller passes -1; with the default 0 or any other
        ' value it is left unchanged. Passing -1 with three non-blank lines sets it to 3.
        If lineCount = -1 Then
            lineCount = count
        End If
        Return result
    End Function
    Public Function EncodeBase64Utf8(ByVal text As String) As String
        '文字列をBase64に変換する
        '文字列を UTF-8 で Byte 配列に変換します。
        Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(text)
        ' Unlike the other Base64 helpers, this keeps "+" and always uses UTF-8. DecodeBase64Text
        ' can read it with code page 65001, because its "*" swap leaves an existing "+" untouched.
        Dim base64 As String = System.Convert.ToBase64String(bytes)
        Return base64
    End Function
    Public Function EncryptText(ByVal text As String, ByVal key() As Byte, ByRef seed As Integer, ByVal codePage As Integer) As String
        ' seed is passed by reference. To chain several texts, start with 0 and pass back each
        ' returned value on the next call; DecryptText must then process the outputs in the same
        ' order, also starting from 0.
        Return EncryptCore(text, key, seed, codePage)
    End Function
    Public Function DecryptText(ByVal text As String, ByVal key() As Byte, ByRef seed As Integer, ByVal codePage As Integer) As String
        Return DecryptCore(text, key, seed, codePage)
    End Function
    Public Function GetEncodingBytes(ByVal text As String, ByVal codePage As Integer) As Byte()
        Dim bytes As Byte() = System.Text.Encoding.GetEncoding(codePage).GetBytes(text)
        Return bytes
    End Function
    Public Function EncodeFilePath(ByVal path As String) As String
        Dim slashPos As Integer
        Dim dotPos As Integer
        Dim result As String
        Dim parts() As String
        Dim baseName As String = ""
        Dim extension As String = ""
        dotPos = path.LastIndexOf("."c)
        slashPos = path.LastIndexOf("\"c)
        result = ""
        ' Splits off the extension as EncodeFileNamePattern does, hex-encodes each "\"-separated
        ' part of the rest, and joins the parts with "/". Example: "dir\a.txt" gives parts
        ' "646972" and "61" and the result "646972/61.txt"; the extension stays readable.
        If slashPos < dotPos Then
            baseName = utilities.LeftChars(path, dotPos)
            extension = utilities.TextAfterLast(path, ".")
        Else
            baseName = path
            extension = ""
        End If
        parts = Split(baseName, "\")
        result = ""
        For i As Integer = 0 To parts.Length - 1

            result = result + ToHexUtf8(parts(i)) + "/"
        Next
        ' The loop puts "/" after every part, so the last one is removed here.
        result = utilities.TrimSuffix(result, "/")
        If extension <> "" Then
            result = result + "." + extension
        End If
        Return result
    End Function
    Public Function EncodeFilePattern(ByVal pattern As String) As String
        Dim result As String
        Dim ch As String
        Dim items() As String
        Dim baseName As String = ""
        Dim extension As String = ""
        ch = ""
        result = ""

        items = Split(pattern, ",") '区切り文字とファイル名のページでパース
        For i As Integer = 0 To items.Length - 1
            If i > 0 Then
                result += ","
            End If
            Dim encoded As String = ""
            Dim dotPos As Integer = items(i).LastIndexOf("."c)
            Dim slashPos As Integer = items(i).LastIndexOf("\"c)
            If slashPos < dotPos Then
                baseName = utilities.LeftChars(items(i), dotPos)
                extension = utilities.TextAfterLast(items(i), ".")
            Else
                baseName = items(i)
                extension = ""
            End If
            ' Handles patterns like EncodeFileNamePattern, but each ordinary character becomes its
            ' UTF-8 hex digits while "*" and "?" stay. So "a*.txt" gives "61*.txt", and a "\"
            ' becomes "5C".
            For j As Integer = 0 To baseName.Length - 1
                ch = baseName.Substring(j, 1)
                Select Case ch
                    Case "*"  '　atasterisk = "*"
                        encoded += ch
                    Case "?" '　question = "?"
                        encoded += ch
                    Case Else
                        encoded += ToHexUtf8(ch)
                End Select
            Next
            If extension <> "" Then
                encoded += "." + extension
            End If
            result += encoded
        Next
        Return result
    End Function
    Public Function EncodeFilePathWindows(ByVal path As String) As String
        Dim slashPos As Integer
        Dim dotPos As Integer
        Dim result As String
        Dim parts() As String
        Dim baseName As String = ""
        Dim extension As String = ""
        dotPos = path.LastIndexOf("."c)
        slashPos = path.LastIndexOf("/"c)
        result = ""
        ' Reverses EncodeFilePath. The extension is found relative to the last "/", each
        ' "/"-separated part is decoded from hex UTF-8, and the parts are joined with "\", so
        ' "646972/61.txt" becomes "dir\a.txt".
        If slashPos < dotPos Then
            baseName = utilities.LeftChars(path, dotPos)
            extension = utilities.TextAfterLast(path, ".")
        Else
            baseName = path
            extension = ""
        End If
        parts = Split(baseName, "/")
        result = ""
        For i As Integer = 0 To parts.Length - 1
            result = result + FromHexUtf8(parts(i)) + "\"
        Next
        result = utilities.TrimSuffix(result, "\")
        If extension <> "" Then
            result = result + "." + extension
        End If
        Return result
    End Function
    Public Function ToHexUtf8(ByVal text As String) As String
        ' Code page 65001 is UTF-8. Each byte becomes two uppercase hex digits, so a character of
        ' one to four bytes yields two to eight digits; "a" gives "61".
        Dim bytes() As Byte = System.Text.Encoding.GetEncoding(65001).GetBytes(text)
        '16進数に変換した文字列を格納する変数
        Dim result As String = ""
        '1バイト分ずつ16進数に変換し連結
        For i As Integer = 0 To bytes.Length - 1
            result += bytes(i).ToString("X2")
        Next
        Return result
    End Function
    Public Function FromHexUtf8(ByVal hexText As String) As String
        Dim result As String
        ' Each byte needs exactly two digits; odd-length input returns the literal text "Error"
        ' instead of throwing.
        If hexText.Length Mod 2 <> 0 Then
            Return "Error"
        End If
        Dim bytes() As Byte
        Dim pair As String
        Dim count As Integer
        ' The length is even here, so the division is exact. Empty input gives a zero-length array
        ' and an empty result.
        count = hexText.Length / 2
        ReDim bytes(count - 1)
        pair = 0
        For i As Integer = 0 To count - 1
            pair = hexText.Substring(i * 2, 2)
            ' Convert.ToInt32 with base 16 accepts upper or lower case digits and throws a
            ' FormatException on any other character.
            bytes(i) = Convert.ToInt32(pair, 16)
        Next
        result = System.Text.Encoding.GetEncoding(65001).GetString(bytes)
        Return result
    End Function
    Public Function ToHexShiftJis(ByVal text As String) As String
        ' FromHexShiftJis decodes with code page 932, the Shift_JIS page, so the two are inverses.
        ' A half-width character gives two digits and a full-width one gives four.
        Dim bytes() As Byte = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(text)
        '16進数に変換した文字列を格納する変数
        Dim result As String = ""
        '1バイト分ずつ16進数に変換し連結
        For i As Integer = 0 To bytes.Length - 1
            result += bytes(i).ToString("X2")
        Next
        Return result
    End Function
    Public Function FromHexShiftJis(ByVal hexText As String) As String
        Dim result As String
        If hexText.Length Mod 2 <> 0 Then
            Return "Error"
        End If
        Dim bytes() As Byte
        Dim pair As String
        Dim count As Integer
        count = hexText.Length / 2
        ReDim bytes(count - 1)
        pair = 0
        For i As Integer = 0 To count - 1
            pair = hexText.Substring(i * 2, 2)
            bytes(i) = Convert.ToInt32(pair, 16)
        Next

        result = System.Text.Encoding.GetEncoding(932).GetString(bytes)
        Return result
    End Function
    ''' <summary>
    ''' HTTPヘッダのバリュー部を返す。
    ''' </summary>
    ''' <param name="headerName">ヘッダ名</param>
    Public Function GetResponseHeader(ByVal headerName As String, ByRef response As System.Net.WebResponse) As String
        ' Header names are compared after upper-casing and trimming, so "content-length" matches
        ' "Content-Length". The first match wins, and Nothing is returned when no header has that
        ' name.
        headerName = headerName.ToUpper.Trim

        For i As Integer = 0 To response.Headers.Count - 1
            If response.Headers.Keys(i).ToUpper.Trim = headerName Then
                Return response.Headers.Item(i)
            End If
        Next
        Return Nothing
    End Function
    Public Function GetResponseCookie(ByVal cookieName As String, ByRef response As System.Net.WebResponse) As String
        Dim header As String
        Dim items() As String
        Dim pair() As String

        cookieName = cookieName.ToUpper.Trim

        header = GetResponseHeader(SetCookieHeader, response)
        ' In Visual Basic an empty string compares equal to Nothing, so an empty Set-Cookie value
        ' also ends here.
        If header = Nothing Then
            Return Nothing
        End If
        items = Split(header, ";")
        For i As Integer = 0 To items.Length - 1
            pair = Split(items(i), "=")
            If pair.Length = 2 Then
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' 区切り文字ごとにパス名を符号化する。
    ''' </summary>
    ''' <param name="path">パス名</param>
    ''' <param name="separator">区切り文字</param>
    ''' <param name="maxLength">部分の最大長</param>
    Public Function SplitLongPath(ByVal path As String, Optional ByVal separator As String = "/", Optional ByVal maxLength As Integer = 237) As String
        'http:// ....
        Dim result As String = ""
        Dim parts() As String = Split(path, separator) '区切り文字とファイル名のページでパース
        Dim length As Integer = 0
        For i As Integer = 0 To parts.Length - 1
            If i > 0 Then
                result += separator
            End If
            ' Each piece is trimmed before encoding, so spaces at either end of a name are lost.
            ' length receives the byte count of the encoded piece from EncodeSpecialChars.
            result += EncodeSpecialChars(parts(i).Trim, length)
            ' A single piece over maxLength shows a modal error box and discards the whole path,
            ' returning an empty string rather than a shortened one. Callers need to treat an
            ' empty result as rejection.
            If length > maxLength Then
                MessageBox.Show("下記の部分のパス名が長すぎます。" & "On pAtHxEnCodePath" & "" & vbCrLf & vbCrLf & "長過ぎる部分＝" & parts(i) & vbCrLf & "全体のパス名＝" & path & vbCrLf & vbCrLf & vbCrLf & "注）空の文字列を返します。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return ""
            End If

        Next

        Return result
    End Function
    Public Function EncodeFileNameSafe(ByVal pattern As String) As String
        Dim result As String
        Dim ch As String
        Dim items() As String
        Dim baseName As String = ""
        Dim extension As String = ""
        ch = ""
        result = ""
        items = Split(pattern, ",") '区切り文字とファイル名のページでパース
        For i As Integer = 0 To items.Length - 1
            If i > 0 Then
                result += ","
            End If
            Dim encoded As String = ""
            Dim dotPos As Integer = items(i).LastIndexOf("."c)
            Dim slashPos As Integer = items(i).LastIndexOf("\"c)
            If slashPos < dotPos Then
                baseName = utilities.LeftChars(items(i), dotPos)
                extension = utilities.TextAfterLast(items(i), ".")
            Else
                baseName = items(i)
                extension = ""
            End If
            ' Handles patterns like EncodeFileNamePattern, but encodes each character with
            ' EncodeSpecialChars and discards the byte length it reports. A "^" in the base name
            ' becomes "!~", while "*" and "?" stay as they are.
            For j As Integer = 0 To baseName.Length - 1
                ch = baseName.Substring(j, 1)
                Select Case ch
                    Case "*"  '　atasterisk = "*"
                        encoded += ch
                    Case "?" '　question = "?"
                        encoded += ch
                    Case Else
                        Dim length As Integer = 0
                        encoded += EncodeSpecialChars(ch, length)
                End Select
            Next
            If extension <> "" Then
                encoded += "." + extension
            End If
            result += encoded
        Next
        Return result
    End Function
    Public Function DecodeUrlPath(ByVal path As String, Optional ByVal separator As String = "/") As String
        '区切り文字とファイル名のページでパース
        Dim result As String = ""
        Dim parts() As String = Split(path, separator)
        For i As Integer = 0 To parts.Length - 1
            If i > 0 Then
                result += separator
            End If

            ' Reverses SplitLongPath piece by piece. Each piece is trimmed before
            ' DecodeSpecialChars, so leading or trailing spaces in a piece are dropped.
            result += DecodeSpecialChars(parts(i).Trim) '文字コード
        Next
        Return result
    End Function
    ''' <summary>
    ''' 半角以外の文字を代用文字に置換する。
    ''' </summary>
    ''' <param name="text">文字列</param>
    ''' <param name="length">バイト長[省略可]</param>
    Public Function EncodeSpecialChars(ByVal text As String, Optional ByRef length As Integer = 0) As String
        Dim unused As Integer
        Dim result As String = ""
        Dim ch As String = ""

        unused = 0
        result = ""

        ' Existing carets become "!~" first, so afterwards every "^" in the result marks an
        ' escape. A character that IsHalfWidthSjisText rejects becomes "^" plus its Shift_JIS hex
        ' digits; for a full-width character that is five characters in all. DecodeSpecialChars
        ' reads exactly four digits after each "^", so the pair relies on every escaped character
        ' taking two Shift_JIS bytes.
        text = utilities.ReplaceIgnoreCase(text, "^", "!~")

        For i As Integer = 0 To text.Length - 1
            ch = text.Substring(i, 1)
            If utilities.IsHalfWidthSjisText(ch) Then
                result += ch
            Else
                result += "^" + ToHexShiftJis(ch)
            End If

        Next
        ' length receives the byte count of the encoded text, which SplitLongPath compares with
        ' its limit.
        length = utilities.GetByteCount(result)
        Return result
    End Function
    Public Function DecodeSpecialChars(ByVal text As String) As String
        Dim unusedFlag As Boolean = False
        Dim unused As Integer
        Dim result As String = ""
        Dim ch As String = ""
        Dim hexText As String = ""
        Dim decoded As String = ""
        unused = 0

        For i As Integer = 0 To text.Length - 1
            ch = text.Substring(i, 1)
            ' On "^", the next four characters are read as two Shift_JIS bytes and i is moved past
            ' them. So "x^" followed by four digits and "y" is consumed in three steps. Fewer than
            ' four characters after a final "^" make Substring throw an
            ' ArgumentOutOfRangeException.
            If ch <> "^" Then
                result += ch
            Else
                hexText = text.Substring(i + 1, 4)
                decoded = FromHexShiftJis(hexText)
                result += decoded
                i += 4
            End If
        Next
        ' Carets are restored only after all escapes are decoded, so a "^" from the original text
        ' is never taken for an escape mark.
        result = utilities.ReplaceIgnoreCase(result, "!~", "^")
        Return result
    End Function
    ''' <summary>
    ''' 鍵で符号化してBase64で返す。
    ''' </summary>
    ''' <param name="text">文字列</param>
    ''' <param name="key">鍵</param>
    ''' <param name="seed">飛び値</param>
    ''' <param name="codePage">文字コード</param>
    Private Function EncryptCore(ByVal text As String, ByVal key() As Byte, ByRef seed As Integer, ByVal codePage As Integer) As String
        ' For any non-empty text, the key must hold at least one byte, because key(0) is read for
        ' the first byte. The callers in this class pass a key only after checking it is not
        ' blank.
        Dim keyLength As Integer = key.Length
        Dim bytes() As Byte
        Dim keyIndex As Integer
        Dim result As String
        Dim checksum As Integer
        Dim value As Integer

        checksum = 0
        value = 0

        bytes = System.Text.Encoding.GetEncoding(codePage).GetBytes(text)
        keyIndex = 0
        For i As Integer = 0 To bytes.Length - 1

            ' Each byte is shifted by the incoming seed plus the key byte at the cycling index and
            ' wrapped into 0 to 255; the seed stays fixed for the whole call. Example: byte 200,
            ' seed 10 and key byte 100 give 310, which wraps to 54.
            value = bytes(i) + seed + key(keyIndex)
            While value > 255
                value -= 256
            End While
            bytes(i) = value
            ' The checksum adds up the output bytes modulo 256; after outputs 54 and 30 it is 84.
            checksum += value
            While checksum > 255
                checksum -= 256
            End While

            keyIndex += 1
            If keyIndex >= keyLength Then
                keyIndex = 0
            End If
        Next
        ' The checksum of the encrypted bytes becomes the seed for the next call, which is what
        ' chains lines together. Empty text sets seed to 0.
        seed = checksum

        result = Convert.ToBase64String(bytes)
        result = utilities.ReplaceSameLengthChars(result, "+", "*")
        Return result
    End Function
    Private Function DecryptCore(ByVal text As String, ByVal key() As Byte, ByRef seed As Integer, ByVal codePage As Integer) As String
        Dim result As String
        Dim checksum As Integer
        Dim value As Integer
        Dim unused As Integer
        Dim keyLength As Integer = key.Length
        checksum = 0
        value = 0
        unused = 0
        Dim bytes() As Byte
        Try
            text = utilities.ReplaceSameLengthChars(text, "*", "+")
            bytes = Convert.FromBase64String(text)
            Dim keyIndex As Integer = 0
            For i As Integer = 0 To bytes.Length - 1
                ' The checksum is taken from each encrypted byte before it is changed, so it
                ' equals the value EncryptCore computed from its output. Undoing the example: 54
                ' minus seed 10 minus key byte 100 is -56, which wraps to 200.
                checksum += bytes(i)
                While checksum > 255
                    checksum -= 256
                End While
                value = bytes(i) - seed - key(keyIndex)
                While value < 0
                    value += 256
                End While
                bytes(i) = value
                keyIndex += 1
                If keyIndex >= keyLength Then
                    keyIndex = 0
                End If
            Next
            seed = checksum

            result = System.Text.Encoding.GetEncoding(codePage).GetString(bytes)
        Catch ex As Exception
            MsgBox("atBcode_decode on atCSV分解_DC" & vbCrLf & ex.Message & vbCrLf & text)
            result = ""
        End Try

        Return result
    End Function
    Public Function BuildSuffixedName(ByVal name As String, ByRef serial As Integer, ByRef block As Integer, Optional ByVal splitMark As String = "", Optional ByVal blockMark As String = "") As String
        If splitMark.Trim = "" Then
            splitMark = SplitSuffix
        End If
        If blockMark.Trim = "" Then
            blockMark = BlockSuffix
        End If

        Dim result As String = name.Trim
        ' The serial is padded to three digits by taking the last three characters of "00000" plus
        ' its digits: 7 gives "007", while 1234 gives "234". Serials therefore need to stay
        ' between 1 and 999 to parse back unchanged. Zero or negative serials and blocks add
        ' nothing, and neither ByRef argument is changed.
        If serial > 0 Then
            result += splitMark + utilities.RightChars("00000" + serial.ToString, 3)
        End If
        If block > 0 Then
            result += blockMark + block.ToString
        End If


        Return result
    End Function
    Public Function ParseSuffixedName(ByVal name As String, ByRef serial As Integer, ByRef block As Integer, Optional ByVal splitMark As String = "", Optional ByVal blockMark As String = "") As String
        Dim splitPos As Integer
        Dim blockPos As Integer
        Dim splitResult As Integer
        Dim baseName As String
        Dim serialText As String
        Dim blockText As String
        Dim head As String = ""
        baseName = ""
        serialText = ""
        blockText = ""
        splitResult = 0

        If splitMark.Trim = "" Then
            splitMark = SplitSuffix
        End If
        If blockMark.Trim = "" Then
            blockMark = BlockSuffix
        End If
        serial = 0
        block = 0
        name = name.Trim
        blockPos = name.LastIndexOf(blockMark)
        splitPos = name.LastIndexOf(splitMark)
        ' A block marker counts only when it comes after the last split marker, matching the order
        ' BuildSuffixedName writes them in. Otherwise the name is parsed as if it had no block
        ' marker.
        If blockPos >= 0 And blockPos < splitPos Then
            blockPos = -1
        End If
        ' Only a split marker: "my-site" finds "-s", but "ite" is not all digits, so the name
        ' comes back whole with both numbers 0.
        If blockPos < 0 Then
            If splitPos < 0 Then
                serial = 0
                block = 0
                Return name
            Else
                splitResult = utilities.SplitAtDelimiter(name, splitMark, head, serialText, False)
                ' If the text after the marker is empty, IsAllDigits still returns True and Val
                ' gives 0. The marker is then removed, and the serial is 0.
                If IsAllDigits(serialText) Then
                    serial = Val(serialText)
                    block = 0
                    Return head
                Else
                    serial = 0
                    block = 0
                    Return name
                End If
            End If
        End If

        If splitPos < 0 Then
            splitResult = utilities.SplitAtDelimiter(name, blockMark, head, blockText, False)
            If IsAllDigits(blockText) Then
                serial = 0
                block = Val(blockText)
                Return head
            Else
                serial = 0
                block = 0
                Return name
            End If
        End If
        ' Both markers: "data-s003_b2" splits at "_b" into "data-s003" and "2", then at "-s" into
        ' "data" and "003", returning "data" with serial 3 and block 2. If the serial text is not
        ' numeric, the block is still kept and the part before the block marker is returned.
        splitResult = utilities.SplitAtDelimiter(name, blockMark, head, blockText, False)
        If IsAllDigits(blockText) Then
            block = Val(blockText)
            splitResult = utilities.SplitAtDelimiter(head, splitMark, baseName, serialText, False)
            If IsAllDigits(serialText) Then
                serial = Val(serialText)
                Return baseName
            Else
                serial = 0
                Return head
            End If
        Else
            serial = 0
            block = 0
            Return name
        End If
    End Function
    Private Function IsAllDigits(ByVal text As String) As Boolean
        Dim ch As String = ""
        ' Compares one character at a time against "0" to "9", so only ASCII digits pass. An empty
        ' string returns True because the loop never runs.
        For i As Integer = 0 To text.Length - 1
            ch = text.Substring(i, 1)
            If ch >= "0" And ch <= "9" Then
                Continue For
            End If
            Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' URIからサイト名を取り出す。
    ''' </summary>
    Public Function GetSiteName(ByVal url As String) As String
        Dim position As Integer = 0
        Dim name As String = url
        ' Works on a root URI such as column 2 of Sites: the trailing "/" and everything up to the
        ' last "://" are removed, leaving the host. A path after the host is not removed, so the
        ' later suffix and dot handling also runs over it.
        name = utilities.TrimSuffix(name, "/")
        name = utilities.TextAfterLastOrWhole(name, "://")
        position = name.LastIndexOf(".com.")
        If position < 0 Then
            name = name
        Else
            name = utilities.LeftChars(name, position)
        End If
        position = name.LastIndexOf(".co.")
        If position < 0 Then
            name = name
        Else
            name = utilities.LeftChars(name, position)
        End If
        ' Each suffix is removed at most once, in this order, so a stacked ending goes only when
        ' the inner part is listed later. For example, "x.net.jp" loses ".jp" and then ".net".
        name = utilities.TrimSuffix(name, ".com")
        name = utilities.TrimSuffix(name, ".co.jp")
        name = utilities.TrimSuffix(name, ".ac.jp")
        name = utilities.TrimSuffix(name, ".go.jp")
        name = utilities.TrimSuffix(name, ".ne.jp")
        name = utilities.TrimSuffix(name, ".jp")
        name = utilities.TrimSuffix(name, ".ch")
        name = utilities.TrimSuffix(name, ".net")
        name = utilities.TrimSuffix(name, ".biz")
        name = utilities.TrimSuffix(name, ".info")
        name = utilities.TrimSuffix(name, ".org")
        name = utilities.TrimSuffix(name, ".edu")
        name = utilities.TrimSuffix(name, ".gov")
        name = utilities.TrimSuffix(name, ".at")
        name = utilities.TrimSuffix(name, ".au")
        name = utilities.TrimSuffix(name, ".be")
        name = utilities.TrimSuffix(name, ".bg")
        name = utilities.TrimSuffix(name, ".ca")
        name = utilities.TrimSuffix(name, ".cn")
        name = utilities.TrimSuffix(name, ".dk")
        name = utilities.TrimSuffix(name, ".fi")
        name = utilities.TrimSuffix(name, ".fr")
        name = utilities.TrimSuffix(name, ".gb")
        name = utilities.TrimSuffix(name, ".kr")
        name = utilities.TrimSuffix(name, ".nl")
        name = utilities.TrimSuffix(name, ".no")
        name = utilities.TrimSuffix(name, ".se")
        name = utilities.TrimSuffix(name, ".uk")
        name = utilities.TrimSuffix(name, ".us")
        name = utilities.TrimSuffix(name, ".ru")
        name = utilities.TrimSuffix(name, ".de")
        name = utilities.TrimSuffix(name, ".mobi")
        name = utilities.TrimSuffix(name, ".com")
        name = utilities.TrimSuffix(name, ".co")
        name = name.Replace("webdav-", "")
        ' Keeps the last remaining label, so "webdav.example" gives "example". The final Replace
        ' removes any dot still present, whether or not the cut kept the separator, so the result
        ' never contains a dot.
        position = name.LastIndexOf(".")
        If position < 0 Then
            name = name
        Else
            name = utilities.SafeMidLength(name, position + 1, 100)
        End If
        name = name.Replace(".", "")
        Return name
    End Function
End Class
