''' <summary>
''' 共通関数群（文字列、一覧、文字種、日付、画面、システム情報）
''' </summary>
''' <remarks>切り出し系は範囲外でも例外を出さず、範囲に収める。</remarks>
Public Class AppUtilities

#Region "文字列"

    ''' <summary>
    ''' 末尾の文字列を一度だけ除去する（大文字小文字を区別しない）
    ''' </summary>
    Public Function TrimSuffix(ByVal text As String, ByVal suffix As String) As String
        If suffix <> "" AndAlso text.EndsWith(suffix, StringComparison.OrdinalIgnoreCase) Then
            Return text.Substring(0, text.Length - suffix.Length)
        End If
        Return text
    End Function

    ''' <summary>
    ''' 先頭の文字列を一度だけ除去する（大文字小文字を区別しない）
    ''' </summary>
    Public Function TrimPrefix(ByVal text As String, ByVal prefix As String) As String
        If prefix <> "" AndAlso text.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then
            Return text.Substring(prefix.Length)
        End If
        Return text
    End Function

    ''' <summary>
    ''' 末尾に無ければ付ける
    ''' </summary>
    Public Function EnsureSuffix(ByVal text As String, ByVal suffix As String) As String
        If text.EndsWith(suffix, StringComparison.OrdinalIgnoreCase) Then Return text
        Return text & suffix
    End Function

    ''' <summary>
    ''' 先頭に無ければ付ける
    ''' </summary>
    Public Function EnsurePrefix(ByVal text As String, ByVal prefix As String) As String
        If text.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then Return text
        Return prefix & text
    End Function

    ''' <summary>
    ''' 左から count 文字
    ''' </summary>
    Public Function LeftChars(ByVal text As String, ByVal count As Integer) As String
        If count <= 0 Then Return ""
        If text.Length <= count Then Return text
        Return text.Substring(0, count)
    End Function

    ''' <summary>
    ''' 右から count 文字
    ''' </summary>
    Public Function RightChars(ByVal text As String, ByVal count As Integer) As String
        If count <= 0 Then Return ""
        If text.Length <= count Then Return text
        Return text.Substring(text.Length - count)
    End Function

    ''' <summary>
    ''' 位置 count(0開始) から右
    ''' </summary>
    Public Function DropLeftChars(ByVal text As String, ByVal count As Integer) As String
        If count < 0 Then Return text
        If text.Length < count Then Return ""
        Return text.Substring(count)
    End Function

    ''' <summary>
    ''' 位置 startIndex(0開始) から length 文字
    ''' </summary>
    Public Function SafeMidLength(ByVal text As String, ByVal startIndex As Integer, ByVal length As Integer) As String
        If startIndex < 0 Then startIndex = 0
        If startIndex >= text.Length OrElse length <= 0 Then Return ""
        Return text.Substring(startIndex, Math.Min(length, text.Length - startIndex))
    End Function

    ''' <summary>
    ''' 位置 startIndex から endIndex まで（両端を含む、0開始）
    ''' </summary>
    Public Function SafeMidRange(ByVal text As String, ByVal startIndex As Integer, ByVal endIndex As Integer) As String
        If startIndex < 0 Then startIndex = 0
        If endIndex > text.Length - 1 Then endIndex = text.Length - 1
        If endIndex < startIndex Then Return ""
        Return text.Substring(startIndex, endIndex - startIndex + 1)
    End Function

    ''' <summary>
    ''' 最初の区切りより左（無ければ全体）
    ''' </summary>
    Public Function TextBeforeFirst(ByVal text As String, ByVal delim As String) As String
        Dim pos As Integer = text.IndexOf(delim, StringComparison.OrdinalIgnoreCase)
        If pos < 0 Then Return text
        Return text.Substring(0, pos)
    End Function

    ''' <summary>
    ''' 最初の区切りより右（無ければ ""）
    ''' </summary>
    Public Function TextAfterFirst(ByVal text As String, ByVal delim As String) As String
        Dim pos As Integer = text.IndexOf(delim, StringComparison.OrdinalIgnoreCase)
        If pos < 0 Then Return ""
        Return text.Substring(pos + delim.Length)
    End Function

    ''' <summary>
    ''' 最後の区切りより左（無ければ全体）
    ''' </summary>
    Public Function TextBeforeLast(ByVal text As String, ByVal delim As String) As String
        Dim pos As Integer = If(delim = "", -1, text.LastIndexOf(delim, StringComparison.OrdinalIgnoreCase))
        If pos < 0 Then Return text
        Return text.Substring(0, pos)
    End Function

    ''' <summary>
    ''' 最後の区切りより右（無ければ ""）
    ''' </summary>
    Public Function TextAfterLast(ByVal text As String, ByVal delim As String) As String
        Dim pos As Integer = If(delim = "", -1, text.LastIndexOf(delim, StringComparison.OrdinalIgnoreCase))
        If pos < 0 Then Return ""
        Return text.Substring(pos + delim.Length)
    End Function

    ''' <summary>
    ''' 最後の区切りより右（無ければ全体）
    ''' </summary>
    Public Function TextAfterLastOrWhole(ByVal text As String, ByVal delim As String) As String
        If delim = "" OrElse text.IndexOf(delim, StringComparison.OrdinalIgnoreCase) < 0 Then Return text
        Return TextAfterLast(text, delim)
    End Function

    ''' <summary>
    ''' 大文字小文字を区別せずに全て置換
    ''' </summary>
    Public Function ReplaceIgnoreCase(ByVal text As String, ByVal find As String, ByVal replacement As String) As String
        If find = "" Then Return text
        Return System.Text.RegularExpressions.Regex.Replace(text, System.Text.RegularExpressions.Regex.Escape(find),
                    Function(m) replacement, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' 1文字ずつ置換（fromChars(i) → toChars(i)）
    ''' </summary>
    Public Function ReplaceSameLengthChars(ByVal text As String, ByVal fromChars As String, ByVal toChars As String) As String
        For i As Integer = 0 To Math.Min(fromChars.Length, toChars.Length) - 1
            text = text.Replace(fromChars(i), toChars(i))
        Next
        Return text
    End Function

    ''' <summary>
    ''' 半角空白を全て除去
    ''' </summary>
    Public Function RemoveSpaces(ByVal text As String) As String
        Return text.Replace(" ", "")
    End Function

    ''' <summary>
    ''' バイト長(既定 Shift_JIS)以内に切る。全角文字を途中で切らない。
    ''' </summary>
    ''' <param name="encoding">Nothing なら Shift_JIS</param>
    Public Function TruncateToByteLength(ByVal text As String, ByVal maxBytes As Integer, ByVal encoding As Object) As String
        Dim enc As System.Text.Encoding = If(encoding Is Nothing, SjisEncoding(), CType(encoding, System.Text.Encoding))
        Dim total As Integer = 0
        For i As Integer = 0 To text.Length - 1
            total += enc.GetByteCount(text(i).ToString)
            If total > maxBytes Then Return text.Substring(0, i)
        Next
        Return text
    End Function

    ''' <summary>
    ''' Shift_JIS でのバイト長
    ''' </summary>
    Public Function GetByteCount(ByVal text As String) As Integer
        Return SjisEncoding().GetByteCount(text)
    End Function

    ''' <summary>
    ''' 全ての文字が Shift_JIS で1バイトか
    ''' </summary>
    Public Function IsHalfWidthSjisText(ByVal text As String) As Boolean
        Return SjisEncoding().GetByteCount(text) = text.Length
    End Function

    Private Shared Function SjisEncoding() As System.Text.Encoding
        Return System.Text.Encoding.GetEncoding(932)
    End Function

#End Region

#Region "一覧・分割"

    ''' <summary>
    ''' 区切りで head と tail に分ける。fromFirst=False は最後の区切りで分ける。
    ''' 区切りが無ければ head=全体, tail=""。
    ''' </summary>
    ''' <returns>分けた数（1 または 2）</returns>
    Public Function SplitAtDelimiter(ByVal text As String, ByVal delim As String, ByRef head As String, ByRef tail As String, ByVal fromFirst As Boolean) As Integer
        Dim pos As Integer = -1
        If delim <> "" Then pos = If(fromFirst, text.IndexOf(delim, StringComparison.Ordinal), text.LastIndexOf(delim, StringComparison.Ordinal))
        If pos < 0 Then
            head = text
            tail = ""
            Return 1
        End If
        head = text.Substring(0, pos)
        tail = text.Substring(pos + delim.Length)
        Return 2
    End Function

    ''' <summary>
    ''' CSV 1行を項目に分ける。level 1 以上は "…" で囲んだ項目（"" は " ）を扱う。
    ''' </summary>
    ''' <param name="columnStart">（使用しない）</param>
    ''' <returns>項目数。閉じていない " は -1</returns>
    Public Function SplitCsvToArray(ByVal line As String, ByRef fields() As String, ByVal level As Integer, ByVal columnStart As Integer, ByVal delim As String) As Integer
        fields = New String() {}
        If line Is Nothing Then Return 0
        If level < 1 OrElse delim = "" Then
            fields = Split(line, delim)
            Return fields.Length
        End If
        Dim items As New List(Of String)
        Dim item As New System.Text.StringBuilder
        Dim inQuote As Boolean = False
        Dim i As Integer = 0
        Do While i < line.Length
            If inQuote Then
                If line(i) = """"c AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                    item.Append(""""c)
                    i += 1
                ElseIf line(i) = """"c Then
                    inQuote = False
                Else
                    item.Append(line(i))
                End If
            ElseIf line(i) = """"c Then
                inQuote = True
            ElseIf String.CompareOrdinal(line, i, delim, 0, delim.Length) = 0 Then
                items.Add(item.ToString)
                item.Clear()
                i += delim.Length - 1
            Else
                item.Append(line(i))
            End If
            i += 1
        Loop
        If inQuote Then Return -1
        items.Add(item.ToString)
        fields = items.ToArray
        Return fields.Length
    End Function

    ''' <summary>
    ''' カンマ区切りを配列に（各項目は Trim）
    ''' </summary>
    Public Function SplitComma(ByVal text As String) As String()
        If text.Trim = "" Then Return New String() {}
        Return Split(text, ",").Select(Function(s) s.Trim).ToArray
    End Function

    ''' <summary>
    ''' 配列をカンマ区切りに
    ''' </summary>
    Public Function JoinWithComma(ByVal items() As String) As String
        If items Is Nothing Then Return ""
        Return String.Join(",", items)
    End Function

    ''' <summary>
    ''' "1,3,7" → {1,3,7}
    ''' </summary>
    Public Function SplitToIntArray(ByVal text As String) As Integer()
        If text.Trim = "" Then Return New Integer() {}
        Return Split(text, ",").Select(Function(s) ToIntSafe(s)).ToArray
    End Function

    ''' <summary>
    ''' 一覧から token と一致する項目を全て除く（項目は Trim、空項目は詰める）
    ''' </summary>
    Public Function RemoveTokenFromList(ByVal list As String, ByVal token As String, ByVal delim As String) As String
        Dim kept As New List(Of String)
        For Each item As String In Split(list, delim)
            If item.Trim <> "" AndAlso item.Trim <> token.Trim Then kept.Add(item.Trim)
        Next
        Return String.Join(delim, kept)
    End Function

    ''' <summary>
    ''' RemoveTokenFromList と同じ結果
    ''' </summary>
    Public Function RemoveTokenFromListCopy(ByVal list As String, ByVal token As String, ByVal delim As String) As String
        Return RemoveTokenFromList(list, token, delim)
    End Function

    ''' <summary>
    ''' 一覧での token の位置（0開始）、無ければ -1
    ''' </summary>
    Public Function IndexOfToken(ByVal list As String, ByVal token As String, ByVal delim As String) As Integer
        Dim items() As String = Split(list, delim)
        For i As Integer = 0 To items.Length - 1
            If items(i).Trim = token.Trim Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' カンマ区切りの2つの一覧に共通の項目があるか（MACアドレス一覧）
    ''' </summary>
    Public Function HasCommonItem(ByVal listA As String, ByVal listB As String) As Boolean
        Dim itemsB() As String = SplitComma(listB)
        For Each item As String In SplitComma(listA)
            If item <> "" AndAlso itemsB.Contains(item, StringComparer.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

#End Region

#Region "文字種"

    ''' <summary>
    ''' 全ての文字が文字クラス（正規表現 [] の中身）に含まれるか。"" は True。
    ''' </summary>
    Public Function AllCharsIn(ByVal text As String, ByVal charClass As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(text, "^[" & charClass & "]*\z")
    End Function

    ''' <summary>
    ''' 文字クラスの文字を一つでも含むか
    ''' </summary>
    Public Function ContainsAnyOf(ByVal text As String, ByVal charClass As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(text, "[" & charClass & "]")
    End Function

    ''' <summary>半角数字を含むか</summary>
    Public Function HasDigit(ByVal text As String) As Boolean
        Return ContainsAnyOf(text, "0-9")
    End Function

    ''' <summary>半角英小文字を含むか</summary>
    Public Function HasLowerCase(ByVal text As String) As Boolean
        Return ContainsAnyOf(text, "a-z")
    End Function

    ''' <summary>半角英大文字を含むか</summary>
    Public Function HasUpperCase(ByVal text As String) As Boolean
        Return ContainsAnyOf(text, "A-Z")
    End Function

    ''' <summary>半角空白を含むか</summary>
    Public Function HasSpace(ByVal text As String) As Boolean
        Return text.Contains(" ")
    End Function

    ''' <summary>漢字・かなを含むか</summary>
    Public Function HasJapaneseText(ByVal text As String) As Boolean
        Return ContainsAnyOf(text, "\u3040-\u30FF\u3400-\u9FFF\uF900-\uFAFF\uFF66-\uFF9F々〆")
    End Function

#End Region

#Region "変換・日付"

    ''' <summary>
    ''' 先頭の数値部分を整数に（失敗は 0）
    ''' </summary>
    Public Function ToIntSafe(ByVal text As String) As Integer
        If text Is Nothing Then Return 0
        Dim num As String = ""
        Dim minus As Boolean = False, dot As Boolean = False
        For Each ch As Char In text.Trim
            If ch >= "0"c AndAlso ch <= "9"c Then
                num &= ch
            ElseIf ch = "-"c AndAlso Not minus Then
                num &= ch : minus = True
            ElseIf ch = "."c AndAlso Not dot Then
                num &= ch : dot = True
            ElseIf ch <> ","c Then
                Exit For
            End If
        Next
        Try
            Return CInt(num)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>DBNull/Nothing は ""</summary>
    Public Function DefaultForDbNull(ByVal value As Object) As Object
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return value
    End Function

    ''' <summary>"1" は True</summary>
    Public Function ParseFlagOne(ByVal text As String) As Boolean
        Return text IsNot Nothing AndAlso text.Trim = "1"
    End Function

    ''' <summary>True → "1", False → "0"</summary>
    Public Function BoolToOneZeroText(ByVal value As Boolean) As String
        Return If(value, "1", "0")
    End Function

    ''' <summary>
    ''' 現在日時 "yyMMddHHmmss"（12桁）
    ''' </summary>
    Public Function NowStampCompact() As String
        Return DateTime.Now.ToString("yyMMddHHmmss")
    End Function

    ''' <summary>"yyMMdd" → "yy/MM/dd"</summary>
    Public Function FormatDate6(ByVal yyMMdd As String) As String
        If yyMMdd.Length <> 6 Then Return yyMMdd
        Return yyMMdd.Substring(0, 2) & "/" & yyMMdd.Substring(2, 2) & "/" & yyMMdd.Substring(4, 2)
    End Function

    ''' <summary>"yyMMddHHmmss" → "20yy/MM/dd HH:mm:ss"</summary>
    Public Function FormatDate12(ByVal stamp As String) As String
        If stamp.Length <> 12 Then Return stamp
        Return FormatDateByLength("20" & stamp)
    End Function

    ''' <summary>
    ''' 数字14桁 → "yyyy/MM/dd HH:mm:ss"、8桁 → "yyyy/MM/dd"、その他はそのまま
    ''' </summary>
    Public Function FormatDateByLength(ByVal digits As String) As String
        If digits Is Nothing Then Return ""
        If AllCharsIn(digits, "0-9") = False Then Return digits
        Select Case digits.Length
            Case 14
                Return digits.Substring(0, 4) & "/" & digits.Substring(4, 2) & "/" & digits.Substring(6, 2) & " " &
                       digits.Substring(8, 2) & ":" & digits.Substring(10, 2) & ":" & digits.Substring(12, 2)
            Case 8
                Return digits.Substring(0, 4) & "/" & digits.Substring(4, 2) & "/" & digits.Substring(6, 2)
        End Select
        Return digits
    End Function

    ''' <summary>1970/01/01(UTC) からの秒数</summary>
    Public Function ToUnixSeconds(ByVal value As DateTime) As Long
        Return New DateTimeOffset(value).ToUnixTimeSeconds()
    End Function

    ''' <summary>秒数から現地日時</summary>
    Public Function FromUnixSeconds(ByVal seconds As Long) As DateTime
        Return DateTimeOffset.FromUnixTimeSeconds(seconds).LocalDateTime
    End Function

    ''' <summary>今日 yyyyMMdd</summary>
    Public Function TodayAsInt() As Integer
        Return CInt(DateTime.Today.ToString("yyyyMMdd"))
    End Function

    ''' <summary>今年 "yy"</summary>
    Public ReadOnly Property CurrentYearTwoDigits As String
        Get
            Return DateTime.Now.ToString("yy")
        End Get
    End Property

    ''' <summary>今月 "yyMM"</summary>
    Public ReadOnly Property CurrentYearMonth As String
        Get
            Return DateTime.Now.ToString("yyMM")
        End Get
    End Property

    ''' <summary>今日 "yyMMdd"</summary>
    Public ReadOnly Property CurrentDateYyMmDd As String
        Get
            Return DateTime.Now.ToString("yyMMdd")
        End Get
    End Property

#End Region

#Region "画面"

    ''' <summary>
    ''' ラベルに表示して再描画（label が Nothing なら何もしない）
    ''' </summary>
    Public Sub SetLabelText(ByVal text As String, ByRef label As Label)
        If label Is Nothing Then Exit Sub
        label.Text = text
        label.Refresh()
    End Sub

    ''' <summary>
    ''' 画面位置 mode 1:画面中央、その他:オーナーがあればその中央（無ければそのまま）
    ''' </summary>
    Public Sub CenterForm(ByVal form As Form, ByVal mode As Integer)
        Dim area As Rectangle
        If mode = 1 Then
            area = Screen.FromControl(form).WorkingArea
        ElseIf form.Owner IsNot Nothing Then
            area = form.Owner.Bounds
        Else
            Exit Sub
        End If
        form.StartPosition = FormStartPosition.Manual
        form.Location = New Point(area.Left + (area.Width - form.Width) \ 2, area.Top + (area.Height - form.Height) \ 2)
    End Sub

    ''' <summary>コンボの項目を文字列配列で</summary>
    Public Function GetComboItems(ByVal combo As ComboBox) As String()
        Return combo.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray
    End Function

    ''' <summary>コンボの項目を入れ替える（items は Nothing 可）</summary>
    Public Sub SetComboItemsFromArray(ByVal combo As ComboBox, ByVal items() As String)
        combo.Items.Clear()
        If items IsNot Nothing Then combo.Items.AddRange(items)
    End Sub

    ''' <summary>既定の背景色（列、メニュー文字）</summary>
    Public ReadOnly Property ThemeColor05 As Color
        Get
            Return Color.White
        End Get
    End Property

    ''' <summary>強調の背景色（規則のある列）</summary>
    Public ReadOnly Property ThemeColor14 As Color
        Get
            Return Color.LightYellow
        End Get
    End Property

    ''' <summary>
    ''' メッセージを処理しながら待つ
    ''' </summary>
    Public Sub WaitWithMessagePump(ByVal milliseconds As Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
        Loop While sw.ElapsedMilliseconds < milliseconds
    End Sub

    ''' <summary>待つ（メッセージ処理なし）</summary>
    Public Shared Sub Sleep(ByVal milliseconds As Integer)
        System.Threading.Thread.Sleep(milliseconds)
    End Sub

#End Region

#Region "システム"

    ''' <summary>
    ''' 乱数の文字列。flag5 は選んだ文字種を最低1文字ずつ含める。
    ''' </summary>
    ''' <param name="flag6">（使用しない）</param>
    ''' <param name="flag7">（使用しない）</param>
    Public Function GenerateRandomCode(ByVal length As Integer, ByVal useDigits As Boolean, ByVal useLower As Boolean, ByVal useUpper As Boolean, ByVal useUnderscore As Boolean, ByVal eachKind As Boolean, ByVal flag6 As Boolean, ByVal flag7 As Boolean) As String
        Dim kinds As New List(Of String)
        If useDigits Then kinds.Add("0123456789")
        If useLower Then kinds.Add("abcdefghijklmnopqrstuvwxyz")
        If useUpper Then kinds.Add("ABCDEFGHIJKLMNOPQRSTUVWXYZ")
        If useUnderscore Then kinds.Add("_")
        If kinds.Count = 0 OrElse length <= 0 Then Return ""
        Dim all As String = String.Concat(kinds)
        Dim chars(length - 1) As Char
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider
            Dim pick = Function(s As String) As Char
                           Dim b(3) As Byte
                           rng.GetBytes(b)
                           Return s(CInt(BitConverter.ToUInt32(b, 0) Mod CUInt(s.Length)))
                       End Function
            For i As Integer = 0 To length - 1
                chars(i) = pick(all)
            Next
            If eachKind Then
                ' 各文字種を別々の位置に1文字ずつ置く
                Dim slots As List(Of Integer) = Enumerable.Range(0, length).OrderBy(Function(x) pick("0123456789abcdef")).ToList
                For k As Integer = 0 To Math.Min(kinds.Count, length) - 1
                    chars(slots(k)) = pick(kinds(k))
                Next
            End If
        End Using
        Return New String(chars)
    End Function

    ''' <summary>
    ''' 最初のネットワークアダプターの MAC アドレス（無ければ ""）
    ''' </summary>
    Public Function GetMacAddress() As String
        Dim macs() As String = MacAddresses(False)
        Return If(macs.Length > 0, macs(0), "")
    End Function

    ''' <summary>
    ''' MAC アドレスのカンマ区切り一覧
    ''' </summary>
    ''' <param name="upOnly">True なら稼働中のアダプターのみ</param>
    Public Function GetMacAddressList(ByVal upOnly As Boolean) As String
        Return String.Join(",", MacAddresses(upOnly))
    End Function

    Private Function MacAddresses(ByVal upOnly As Boolean) As String()
        Try
            Return System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().
                Where(Function(n) n.NetworkInterfaceType <> System.Net.NetworkInformation.NetworkInterfaceType.Loopback AndAlso
                          (Not upOnly OrElse n.OperationalStatus = System.Net.NetworkInformation.OperationalStatus.Up)).
                Select(Function(n) n.GetPhysicalAddress().ToString()).
                Where(Function(m) m <> "" AndAlso m.Trim("0"c) <> "").Distinct.ToArray
        Catch ex As Exception
            Return New String() {}
        End Try
    End Function

    ''' <summary>
    ''' 物理ディスクのシリアル番号。取得できなければ Nothing。
    ''' </summary>
    Public Function GetAllDiskSerials() As String()
        Try
            Dim serials() As String = WmiDiskSerials()
            If serials.Length = 0 Then Return Nothing
            Return serials
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Function WmiDiskSerials() As String()
        Dim serials As New List(Of String)
        Using searcher As New System.Management.ManagementObjectSearcher("SELECT SerialNumber FROM Win32_PhysicalMedia")
            For Each disk As System.Management.ManagementObject In searcher.Get()
                Dim serial As Object = disk("SerialNumber")
                If serial IsNot Nothing AndAlso serial.ToString.Trim <> "" Then serials.Add(serial.ToString.Trim)
            Next
        End Using
        Return serials.ToArray
    End Function

    ''' <summary>
    ''' プログラムを管理者権限で起動する
    ''' </summary>
    ''' <param name="workingDirectory">作業フォルダ（Nothing は既定）</param>
    ''' <param name="elevate">管理者権限(runas)で起動</param>
    ''' <param name="waitExit">終了まで待つ（終了コード 0 を成功とする）</param>
    ''' <returns>True:起動(終了)できた</returns>
    Public Function RunElevated(ByVal exePath As String, ByVal args As String, ByVal workingDirectory As Object, ByVal elevate As Boolean, ByVal waitExit As Boolean) As Boolean
        Try
            Dim psi As New ProcessStartInfo(exePath, args)
            psi.UseShellExecute = True
            If elevate Then psi.Verb = "runas"
            If workingDirectory IsNot Nothing Then psi.WorkingDirectory = CStr(workingDirectory)
            Using p As Process = Process.Start(psi)
                If p Is Nothing Then Return False
                If Not waitExit Then Return True
                Do Until p.HasExited
                    WaitWithMessagePump(100)
                Loop
                Return p.ExitCode = 0
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

End Class
