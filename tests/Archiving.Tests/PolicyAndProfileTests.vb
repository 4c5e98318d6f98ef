''' <summary>
''' The password rules (PasswordPolicy and PasswordSettingsForm2's generator), the partner lists
''' (SelectionProfile, ArchiveHelper) and the Rank8 licence parameters, as the program uses them.
''' </summary>
Public Class PolicyAndProfileTests

    ''' <summary>Checks each case: level, password, expected result, fragment of the message ("" when it passes).</summary>
    Private Shared Sub CheckRules(cases As Object(,))
        Dim policy As New PasswordPolicy
        For i As Integer = 0 To cases.GetLength(0) - 1
            Dim msg As String = "unset"
            Dim ok As Boolean = policy.ValidatePassword(CInt(cases(i, 0)), CStr(cases(i, 1)), msg)
            Dim label As String = "level " & cases(i, 0).ToString & " """ & CStr(cases(i, 1)) & """: " & msg
            Assert.True(CBool(cases(i, 2)) = ok, label)
            If ok Then Assert.True(msg = "", label) Else Assert.Contains(CStr(cases(i, 3)), msg)
        Next
    End Sub

    ''' <summary>Allowed character sets per level (0: any half-width, 1: 0-9a-z_, 2: plus A-Z, 3: plus symbols, 4: anything), trimming and the space rule.</summary>
    <Fact>
    Public Sub PasswordCharacterSetsPerLevel()
        CheckRules(New Object(,) {
            {0, " Ab9!\~`{} ", True, ""},
            {0, "abcあ", False, "以外の文字"},
            {1, " ab_12 ", True, ""},
            {1, "ab 12", False, "半角空白"},
            {1, "Ab12", False, "以外の文字"},
            {1, "", True, ""},
            {2, "Ab_12", True, ""},
            {2, "Ab-12", False, "以外の文字"},
            {3, "Ab!#$%&~^/-=+*\[]`", True, ""},
            {3, "A　b", False, "以外の文字"},
            {3, "A b", False, "半角空白"},
            {4, "漢字　かなＡ", True, ""},
            {4, "漢 字", False, "半角空白"}})
    End Sub

    ''' <summary>The 1x levels require every class, reporting the first missing one; level 14 takes a symbol or Japanese text.</summary>
    <Fact>
    Public Sub AllClassLevelsReportTheFirstMissingClass()
        CheckRules(New Object(,) {
            {11, "abc_", False, "数字"},
            {11, "123_", False, "英小文字"},
            {11, "a1", True, ""},
            {1, "abc", True, ""},
            {12, "abc1", False, "英大文字"},
            {12, "aB1_", True, ""},
            {13, "aB1", False, "記号"},
            {13, "aB1_", True, ""},
            {13, "aB1\", True, ""},
            {14, "aB1", False, "漢字"},
            {14, "aB1漢", True, ""},
            {14, "aB1#", True, ""},
            {14, "漢字ab", False, "数字"}})
    End Sub

    ''' <summary>The 自動生成 button of PasswordSettingsForm2 yields a password that passes the same form's rule check, per mode.</summary>
    <Fact>
    Public Sub GeneratedPasswordsPassTheirModesRule()
        Dim policy As New PasswordPolicy
        For Each mode As Integer In {0, 1, 2, 3, 4, 11, 12, 13, 14}
            Using form As New PasswordSettingsForm2
                form.PasswordMode = mode
                form.ShowGeneratorOptions = True
                form.DefaultDigits = 12
                form.Show()
                form.RandomButton.PerformClick()
                Dim generated As String = form.NewPasswordBox.Text
                form.Close()
                Dim msg As String = ""
                Assert.Equal(12, generated.Length)
                Assert.True(policy.ValidatePassword(mode, generated, msg), "mode " & mode & ": """ & generated & """ " & msg)
                If mode = 1 OrElse mode = 11 Then Assert.False(generated.Any(Function(c) Char.IsUpper(c)), generated)
            End Using
        Next
    End Sub

    ''' <summary>Entries are key'value split at the last "'"; a bare name is all key; IsNumeric is digits only ("" included).</summary>
    <Fact>
    Public Sub KeysValuesAndDigits()
        Dim profile As New SelectionProfile("", "")
        Assert.Equal("相手'先", profile.ExtractKey("相手'先'2605"))
        Assert.Equal("2605", profile.ExtractValue("相手'先'2605"))
        Assert.Equal("標準設定", profile.ExtractKey("標準設定"))
        Assert.Equal("", profile.ExtractValue("標準設定"))
        Assert.Equal("A'26", profile.JoinKeyValue(" A'old ", " 26 "))
        Assert.Equal("A", profile.JoinKeyValue("A", "  "))
        Assert.True(profile.IsNumeric(""))
        Assert.True(profile.IsNumeric("0123"))
        Assert.False(profile.IsNumeric("12a"))
        Assert.False(profile.IsNumeric("１２"))
        Assert.False(profile.IsNumeric("12" & vbLf))
    End Sub

    ''' <summary>
    ''' UpdateEntry puts an entry first, Normalize shows each key's highest entry with the side
    ''' entries first, the Take* calls remove by value or by key; ArchiveHelper reads the same
    ''' lists from the options.
    ''' </summary>
    <Fact>
    Public Sub ProfileListEditing()
        Dim profile As New SelectionProfile("標準設定~!Zip(PWなし)~!a'1", "a'1~!b'2~!a'3~! ~!b'2")
        profile.UpdateEntry("b'5")
        Assert.Equal("標準設定~!Zip(PWなし)~!b'5~!a'3", profile.Primary)
        Assert.Equal("標準設定~!Zip(PWなし)~!b'5~!a'1~!b'2~!a'3", profile.Secondary)
        Assert.Equal({"b'5", "b'2"}, profile.GetAllValues("b'x"))
        Assert.Equal("a'3", profile.GetFirstValue("a"))

        Assert.Equal("a'1~!a'3", profile.TakeSecondaryKey("a'9"))
        Assert.Equal("標準設定~!Zip(PWなし)~!b'5", profile.Primary)
        Assert.Equal("b'2", profile.TakeSecondaryValue(" b'2 "))
        Assert.Equal("", profile.TakeSecondaryValue("b'7"))
        Assert.Equal("標準設定~!Zip(PWなし)~!b'5", profile.Secondary)

        Dim leftOnly As New SelectionProfile("", "x'1~!x'1~!y'2", "標準設定", "Zip(PWなし)", 0)
        leftOnly.RemoveDuplicates(leftOnly.Secondary)
        leftOnly.Normalize()
        Assert.Equal("標準設定~!x'1~!y'2", leftOnly.Primary)

        Dim options As New AppSettings.CompressOptions With {
            .OnlineBackupTargets = "標準設定~!c'1", .PrimaryPath = "c'1~!c'9~!d'4", .ZipNoPasswordMode = 1}
        Assert.Equal({"c'9", "c'1"}, ArchiveHelper.ParseEntry(options, "c'0"))
        Assert.Empty(ArchiveHelper.ParseEntry(options, "e"))
        Assert.Empty(ArchiveHelper.GetValues(options, "e"))
    End Sub

End Class
