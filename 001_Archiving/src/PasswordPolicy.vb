''' <summary>
''' ID,パスワード文字種と文字数の規定
''' </summary>
''' <remarks></remarks>
Public Class PasswordPolicy
    ''' <summary>
    ''' Every character-class test below is delegated to this AppUtilities instance; the class keeps
    ''' no other per-instance state.
    ''' </summary>
    Private Class_XX As New AppUtilities
    ''' <summary>
    ''' Seven is the threshold that the requirement texts for levels 2, 3 and 4 compare pvOPMin
    ''' against.
    ''' </summary>
    Private Const IDMainMoji As Integer = 7
    ''' <summary>
    ''' Default minimum shown for level 1 when pvOPMin is below it.
    ''' </summary>
    Private Const UserIDMoji As Integer = 7
    ''' <summary>
    ''' Default minimum shown for level 2 when pvOPMin is below IDMainMoji.
    ''' </summary>
    Private Const StrPasswdMoji As Integer = 20

    ''' <summary>
    ''' Default minimum shown for level 3 when pvOPMin is below IDMainMoji.
    ''' </summary>
    Private Const PuzzleCharsMoji As Integer = 12
    ''' <summary>
    ''' Default minimum shown for level 4 when pvOPMin is below IDMainMoji.
    ''' </summary>
    Private Const KanjMoji As Integer = 5


    ''' <summary>
    ''' メッセージヘッダーの表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetLevelRequirement(rtLevel As Integer, ByRef rtOvHeader As String, ByRef rtMain As String, ByVal pvOPMin As Integer)

        ' Levels 1 to 4 and 11 to 14 call the same text builders. Codes 11 to 14 pass True, which
        ' appends the note asking for every character type. Level 0 ignores pvOPMin, and any other
        ' level gives an error header with an empty main text.
        Select Case rtLevel
            Case 0
                GetNoRequirementText(rtOvHeader, rtMain)
            Case 1
                GetLowerDigitRequirement(rtOvHeader, rtMain, pvOPMin, False)
            Case 2
                GetMixedCaseRequirement(rtOvHeader, rtMain, pvOPMin, False)
            Case 3
                GetSymbolRequirement(rtOvHeader, rtMain, pvOPMin, False)
            Case 4
                GetKanjiRequirement(rtOvHeader, rtMain, pvOPMin, False)

            Case 11
                GetLowerDigitRequirement(rtOvHeader, rtMain, pvOPMin, True)
            Case 12
                GetMixedCaseRequirement(rtOvHeader, rtMain, pvOPMin, True)
            Case 13
                GetSymbolRequirement(rtOvHeader, rtMain, pvOPMin, True)
            Case 14
                GetKanjiRequirement(rtOvHeader, rtMain, pvOPMin, True)
            Case Else
                rtOvHeader = "レベル設定エラー"
                rtMain = ""
        End Select

        Return
    End Sub

    ''' <summary>
    ''' 文字種判定
    ''' </summary>
    ''' <param name="pvLevel">文字種と文字数の規定</param>
    ''' <param name="pvPasswd">(I)(パスワード)検査対象の文字列</param>
    ''' <param name="pvMessage">(O)エラーメッセージ</param>
    ''' <returns>True:正常 False:エラー</returns>
    ''' <remarks></remarks>
    Public Function ValidatePassword(pvLevel As Integer, pvPasswd As String, ByRef pvMessage As String) As Boolean

        ' Level codes match GetLevelRequirement. No length is checked here, because the minimum in
        ' the requirement text is display only, so callers must compare the length themselves. An
        ' unknown level shows a modal error box and returns False without assigning pvMessage.
        Select Case pvLevel
            Case 0
                Return ValidateAnyCharacterSet(pvPasswd, pvMessage)
            Case 1
                Return ValidateLowerDigitPassword(pvPasswd, pvMessage, False)
            Case 2
                Return ValidateMixedCasePassword(pvPasswd, pvMessage, False)
            Case 3
                Return ValidateSymbolPassword(pvPasswd, pvMessage, False)
            Case 4
                Return ValidateKanjiPassword(pvPasswd, pvMessage, False)
            Case 11
                Return ValidateLowerDigitPassword(pvPasswd, pvMessage, True)
            Case 12
                Return ValidateMixedCasePassword(pvPasswd, pvMessage, True)
            Case 13
                Return ValidateSymbolPassword(pvPasswd, pvMessage, True)
            Case 14
                Return ValidateKanjiPassword(pvPasswd, pvMessage, True)
            Case Else
                MessageBox.Show("判定呼出しエラー on Cls_ID_PassWord登録.判定" & vbCrLf & vbCrLf & "Lebel= " & pvLevel, "",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
        End Select

    End Function

#Region "OPID_PasswdLevel0"

    ''' <summary>
    ''' 登録パスワード規定文言の編集
    ''' </summary>
    ''' <param name="rtOvHeader">規定：半角大小文字,数字、記号など</param>
    ''' <param name="rtMain">桁数</param>
    ''' <remarks></remarks>
    Public Sub GetNoRequirementText(ByRef rtOvHeader As String, ByRef rtMain As String)


        rtOvHeader = "半角大文字、小文字、数字、記号 を使用可"

        rtMain = "注）桁数、使用文字種 の制限はありません。"

        Return
    End Sub

    ''' <summary>
    ''' パスワード判定
    ''' </summary>
    ''' <param name="pvPasswd">パスワード</param>
    ''' <param name="pvMessage">エラーメッセージ</param>
    ''' <returns>True:正常 False:エラー(pvMessage)</returns>
    ''' <remarks></remarks>
    Public Function ValidateAnyCharacterSet(pvPasswd As String, ByRef pvMessage As String) As Boolean
        ' Trimming the ByVal copy drops leading and trailing whitespace for the checks without
        ' changing the caller's string. A null password throws NullReferenceException at this
        ' Trim.
        pvMessage = ""
        pvPasswd = pvPasswd.Trim()

        ' Even though the level 0 header says there are no limits, characters outside this set are
        ' still rejected. The set string is the same one level 3 uses, and this level has no
        ' separate space check.
        If Class_XX.AllCharsIn(pvPasswd, "a-zA-Z0-9!-/:-@¥[-`{-~").Equals(False) Then
            pvMessage = "英大文字、小文字,数字、記号 以外の文字が含まれています。"
            Return False
        End If

        Return True
    End Function

#End Region

#Region "UserIDLevel1"

    ''' <summary>
    ''' 登録様式文言の編集（半角英小文字、数字、アンダーバー)
    ''' </summary>
    ''' <param name="rtOvHeader">規定：半角英小文字、数字、アンダーバー を使用</param>
    ''' <param name="rtMain">桁数 文字以上</param>
    ''' <remarks></remarks>
    Public Sub GetLowerDigitRequirement(ByRef rtOvHeader As String, ByRef rtMain As String, pvOPMin As Integer, Optional pvAllchars As Boolean = False)
        Dim XX As Integer = 0

        Dim wkfAllStr As String
        ' The shown minimum is the larger of pvOPMin and UserIDMoji: pvOPMin 5 gives "7 文字以上", and
        ' pvOPMin 10 gives "10 文字以上".
        If pvOPMin >= UserIDMoji Then
            XX = pvOPMin
        Else
            XX = UserIDMoji
        End If
        wkfAllStr = ""
        ' The all-types note is appended to the main text, not to the header.
        If pvAllchars Then
            wkfAllStr = "  (全ての文字種を、含めて下さい)"
        End If

        rtOvHeader = "半角英小文字、数字、アンダーバー を使用"
        rtMain = XX & " 文字以上" & wkfAllStr

        Return
    End Sub

    ''' <summary>
    ''' ユーザーID、パスワード判定
    ''' </summary>
    ''' <param name="pvPasswd">(I)(UserID,paaswd)検査対象文字列</param>
    ''' <param name="pvMessage">(O)エラーメッセージ</param>
    ''' <returns>True:正常 False:エラー</returns>
    ''' <remarks>
    ''' 制限桁数は別途チェック。</remarks>
    Public Function ValidateLowerDigitPassword(pvPasswd As String, ByRef pvMessage As String, Optional pvAllchars As Boolean = False) As Boolean

        pvMessage = ""
        ' After the trim, only inner spaces can reach HasSpace, so " abc " passes this check while
        ' "a bc" fails.
        pvPasswd = pvPasswd.Trim()

        If Class_XX.HasSpace(pvPasswd) Then
            pvMessage = "半角空白が含まれています。"
            Return False
        End If

        ' Uppercase letters fail here at level 1, so "Abc1" is rejected with the character message
        ' even though level 2 would accept it.
        If Class_XX.AllCharsIn(pvPasswd, "0-9a-z_").Equals(False) Then
            pvMessage = "英小文字,数字、アンダーバー 以外の文字が含まれています。"
            Return False
        End If

        ' With pvAllchars set, the digit test runs before the lowercase test, so "abc_" reports
        ' the missing digit and "123_" reports the missing lowercase letter.
        If pvAllchars Then
            If Class_XX.HasDigit(pvPasswd).Equals(False) Then
                pvMessage = "数字が含まれていません。" & vbCrLf & "強度の為に、数字を含めて下さい。"
                Return False
            End If
            If Class_XX.HasLowerCase(pvPasswd).Equals(False) Then
                pvMessage = "英小文字が含まれていません。" & vbCrLf & "強度の為に、小文字を含めて下さい。"
                Return False
            End If
        End If

        Return True
    End Function

#End Region


#Region "StringPasswd2"


    ''' <summary>
    ''' 登録様式文言（半角英大文字、英小文字、数字、アンダーバー）
    ''' </summary>
    ''' <param name="rtOvHeader">文言:半角英大文字、小文字、数字、アンダーバー のみ</param>
    ''' <param name="rtMain">文言:(桁数）文字以上</param>
    ''' <remarks></remarks>
    Public Sub GetMixedCaseRequirement(ByRef rtOvHeader As String, ByRef rtMain As String, pvOPMin As Integer, Optional pvAllchars As Boolean = False)
        Dim XX As Integer = 0

        Dim wkfAllStr As String
        ' pvOPMin is compared with IDMainMoji, but the fallback value is StrPasswdMoji: pvOPMin 6
        ' shows 20, pvOPMin 7 shows 7, and pvOPMin 9 shows 9.
        If pvOPMin >= IDMainMoji Then
            XX = pvOPMin
        Else
            XX = StrPasswdMoji
        End If
        wkfAllStr = ""
        If pvAllchars Then
            wkfAllStr = "  (全ての文字種を、含めて下さい)"
        End If

        rtOvHeader = "半角英大文字、小文字、数字、アンダーバー のみ"
        rtMain = XX & " 文字以上" & wkfAllStr
        Return
    End Sub

    ''' <summary>
    ''' パスワード判定
    ''' </summary>
    ''' <param name="pvPasswd">(I)(Uaerid,Password)検査対象文字列</param>
    ''' <param name="pvMessage">(O)エラーメッセージ</param>
    ''' <returns>True:正常 False:エラー</returns>
    ''' <remarks></remarks>
    Public Function ValidateMixedCasePassword(pvPasswd As String, ByRef pvMessage As String, Optional pvAllchars As Boolean = False) As Boolean
        pvMessage = ""
        pvPasswd = pvPasswd.Trim()

        If Class_XX.HasSpace(pvPasswd) Then
            pvMessage = "半角空白が含まれています。"
            Return False
        End If

        ' The order is the same as level 1 (space check first, then the allowed set), with
        ' uppercase letters added to the set.
        If Class_XX.AllCharsIn(pvPasswd, "0-9a-zA-Z_").Equals(False) Then
            pvMessage = "英大文字、小文字、数字、アンダーバー 以外の文字が含まれています。"
            Return False
        End If

        ' Required kinds are checked in the order digit, lowercase, uppercase, and the first
        ' missing one sets the message and stops the checks.
        If pvAllchars Then
            If Class_XX.HasDigit(pvPasswd).Equals(False) Then
                pvMessage = "数字が含まれていません。" & vbCrLf & "強度の為に、数字を含めて下さい。"
                Return False
            End If
            If Class_XX.HasLowerCase(pvPasswd).Equals(False) Then
                pvMessage = "英小文字が含まれていません。" & vbCrLf & "強度の為に、小文字を含めて下さい。"
                Return False
            End If
            If Class_XX.HasUpperCase(pvPasswd).Equals(False) Then
                pvMessage = "英大文字が含まれていません。" & vbCrLf & "強度の為に、大文字を含めて下さい。"
                Return False
            End If
        End If
        Return True
    End Function

#End Region

#Region "StringPasswd3"

    ''' <summary>
    ''' 登録様式文言（半角英大文字、英小文字、数字、記号(!#$%&~^/-=+* etc)）
    ''' </summary>
    ''' <param name="rtOvHeader">文言:半角英大文字、英小文字、数字、記号(!#$%&~^/-=+* etc)</param>
    ''' <param name="rtMain">文言:(桁数）文字以上</param>
    ''' <remarks></remarks>
    Public Sub GetSymbolRequirement(ByRef rtOvHeader As String, ByRef rtMain As String, pvOPMin As Integer, Optional pvAllchars As Boolean = False)
        Dim XX As Integer = 0

        Dim wkfAllStr As String
        ' When pvOPMin is below 7, PuzzleCharsMoji is shown instead: pvOPMin 4 shows 12, and
        ' pvOPMin 15 shows 15.
        If pvOPMin >= IDMainMoji Then
            XX = pvOPMin
        Else
            XX = PuzzleCharsMoji
        End If
        wkfAllStr = ""
        If pvAllchars Then
            wkfAllStr = "  (全ての文字種を、含めて下さい)"
        End If

        rtOvHeader = "半角英大文字、小文字、数字、記号(!#$%&~^/-=+* etc) を使用"
        rtMain = XX & " 文字以上" & wkfAllStr

        Return
    End Sub

    ''' <summary>
    ''' パスワード判定
    ''' </summary>
    ''' <param name="pvPasswd">(I)(パスワード)検査対象の文字列</param>
    ''' <param name="pvMessage">(O)エラーメッセージ</param>
    ''' <returns>True:正常 False:エラー</returns>
    ''' <remarks></remarks>
    Public Function ValidateSymbolPassword(pvPasswd As String, ByRef pvMessage As String, Optional pvAllchars As Boolean = False) As Boolean

        pvMessage = ""
        pvPasswd = pvPasswd.Trim()


        If Class_XX.HasSpace(pvPasswd) = True Then
            pvMessage = "半角空白が含まれています。"
            Return False
        End If

        ' The allowed set matches ValidateAnyCharacterSet, so level 3 differs from level 0 only by
        ' the space check and, with pvAllchars, by the required kinds.
        If Class_XX.AllCharsIn(pvPasswd, "a-zA-Z0-9!-/:-@¥[-`{-~").Equals(False) Then
            pvMessage = "英大小文字,数字、記号 以外の文字が含まれています。"
            Return False
        End If

        If pvAllchars Then
            If Class_XX.HasDigit(pvPasswd).Equals(False) Then
                pvMessage = "数字が含まれていません。" & vbCrLf & "強度の為に、数字を含めて下さい。"
                Return False
            End If
            If Class_XX.HasLowerCase(pvPasswd).Equals(False) Then
                pvMessage = "英小文字が含まれていません。" & vbCrLf & "強度の為に、小文字を含めて下さい。"
                Return False
            End If
            If Class_XX.HasUpperCase(pvPasswd).Equals(False) Then
                pvMessage = "英大文字が含まれていません。" & vbCrLf & "強度の為に、大文字を含めて下さい。"
                Return False
            End If
            ' The symbol test reuses the symbol ranges of the allowed set without the letters and
            ' digits, so at least one punctuation character is required.
            If Class_XX.ContainsAnyOf(pvPasswd, "!-/:-@¥[-`{-~").Equals(False) Then
                pvMessage = "記号が含まれていません。" & vbCrLf & "強度の為に、記号（!#$%&~^/-=+* ）を含めて下さい。"
                Return False
            End If
        End If

        Return True
    End Function

#End Region

#Region "StringPasswd4"


    ''' <summary>
    ''' 登録様式文言（漢字、半角英大文字、英小文字、数字、記号(!#$%&~^/-=+* etc)）
    ''' </summary>
    ''' <param name="rtOvHeader">文言:漢字、半角英大文字、英小文字、数字、記号(!#$%&~^/-=+* etc)</param>
    ''' <param name="rtMain">文言:(桁数）文字以上</param>
    ''' <remarks></remarks>
    Public Sub GetKanjiRequirement(ByRef rtOvHeader As String, ByRef rtMain As String, pvOPMin As Integer, Optional pvAllchars As Boolean = False)
        Dim XX As Integer = 0

        Dim wkfAllStr As String
        ' When pvOPMin is below 7, KanjMoji is shown: pvOPMin 3 or 6 shows 5, and pvOPMin 8 shows
        ' 8.
        If pvOPMin >= IDMainMoji Then
            XX = pvOPMin
        Else
            XX = KanjMoji
        End If
        wkfAllStr = ""
        If pvAllchars Then
            wkfAllStr = "  (全ての文字種を、含めて下さい)"
        End If


        rtOvHeader = "漢字、半角英大文字、小文字、数字、記号(!#$%&~^/-=+* etc) を使用"
        rtMain = XX & " 文字以上" & wkfAllStr

        Return
    End Sub

    ''' <summary>
    ''' パスワード判定
    ''' </summary>
    ''' <param name="pvPasswd">(I)(パスワード)検査対象の文字列</param>
    ''' <param name="pvMessage">(O)エラーメッセージ</param>
    ''' <returns>True:正常 False:エラー</returns>
    ''' <remarks></remarks>
    Public Function ValidateKanjiPassword(pvPasswd As String, ByRef pvMessage As String, Optional pvAllchars As Boolean = False) As Boolean
        pvMessage = ""
        pvPasswd = pvPasswd.Trim()


        ' Level 4 has no allowed-set check, so without pvAllchars any text that HasSpace accepts
        ' passes, whatever characters it contains.
        If Class_XX.HasSpace(pvPasswd) Then
            pvMessage = "半角空白が含まれています。"
            Return False
        End If


        If pvAllchars Then
            If Class_XX.HasDigit(pvPasswd).Equals(False) Then
                pvMessage = "数字が含まれていません。" & vbCrLf & "強度の為に、数字を含めて下さい。"
                Return False
            End If
            If Class_XX.HasLowerCase(pvPasswd).Equals(False) Then
                pvMessage = "英小文字が含まれていません。" & vbCrLf & "強度の為に、小文字を含めて下さい。"
                Return False
            End If
            If Class_XX.HasUpperCase(pvPasswd).Equals(False) Then
                pvMessage = "英大文字が含まれていません。" & vbCrLf & "強度の為に、大文字を含めて下さい。"
                Return False
            End If
            ' Once a digit, a lowercase and an uppercase letter are confirmed, either a symbol or
            ' Japanese text satisfies the last rule. "Ab1!" passes, "Ab1" followed by a kanji
            ' passes if HasJapaneseText reports it, and "Ab1x" fails with the kanji message.
            If Not Class_XX.ContainsAnyOf(pvPasswd, "!-/:-@¥[-`{-~").Equals(True) Then
                If Not Class_XX.HasJapaneseText(pvPasswd).Equals(True) Then
                    pvMessage = "漢字が含まれていません。" & vbCrLf & "強度の為に、漢字を含めて下さい。"
                    Return False
                End If
            End If
        End If


        Return True
    End Function

#End Region

End Class
