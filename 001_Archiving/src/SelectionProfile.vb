''' <summary>
''' Maintains two lists held as strings, whose items are separated by "~!", where each item is a key
''' and an optional value split by CSV_DELIMITER. The Secondary list is the store: RebuildIndex
''' groups its items by key into the parallel aAlias and aKeyword arrays and sorts each group in
''' descending order. GetFirstValue, GetAllValues and Normalize rebuild that index before reading
''' it, while BuildGroupsText and BuildKeysText read whatever the last rebuild left. Normalize
''' rewrites Primary to hold one item per key, the first of that key's group, keeping Primary's key
''' order, appending missing keys and putting the side entries first. UpdateEntry and the Take
''' methods change Secondary and then call Normalize, but the property setters do not.
''' </summary>
Public Class SelectionProfile

    ''' <summary>
    ''' Splits an item into its key and its value, while "~!" separates the items of a list.
    ''' </summary>
    Private CSV_DELIMITER As String = "'"
    ''' <summary>
    ''' 左側の既定値
    ''' </summary>
    ''' <remarks></remarks>
    Private Const DEFAULT_LEFT_SIDE As String = "標準設定"
    ''' <summary>
    ''' 右側の既定値
    ''' </summary>
    ''' <remarks></remarks>
    Private Const DEFAULT_RIGHT_SIDE As String = "Zip(PWなし)"
#Region "変数"

    ''' <summary>
    ''' 左側
    ''' </summary>
    ''' <remarks></remarks>
    Private LEFT_SIDE As String = "標準設定"
    ''' <summary>
    ''' 右側
    ''' </summary>
    ''' <remarks></remarks>
    Private RIGHT_SIDE As String = "Zip(PWなし)"
    ''' <summary>
    ''' モード
    ''' 1：右側も先頭に付ける
    ''' </summary>
    ''' <remarks></remarks>
    Private _Mode As Integer = 1

    ''' <summary>
    ''' 第一一覧
    ''' </summary>
    ''' <remarks></remarks>
    Private _Primary As String = ""
    ''' <summary>
    ''' 第二一覧
    ''' </summary>
    ''' <remarks></remarks>
    Private _Secondary As String = ""

    ''' <summary>
    ''' 除外項目
    ''' </summary>
    ''' <remarks></remarks>
    Private aExceptKomoku As String() = New String() {}
    ''' <summary>
    ''' キー
    ''' </summary>
    ''' <remarks></remarks>
    Private aAlias As String() = New String() {}
    ''' <summary>
    ''' キー別の項目
    ''' </summary>
    ''' <remarks></remarks>
    Private aKeyword As String()() = New String()() {}
    ''' <summary>
    ''' 文字列操作クラス
    ''' </summary>
    ''' <remarks></remarks>
    Dim str As New AppUtilities()

#End Region
#Region "メソッド"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="sPrimary">第一一覧</param>
    ''' <param name="sSecondary">第二一覧</param>
    ''' <param name="LeftSide">キー(左側)</param>
    ''' <param name="RightSide">キー(右側)</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sPrimary As String, ByVal sSecondary As String, Optional ByVal LeftSide As String = DEFAULT_LEFT_SIDE, Optional ByVal RightSide As String = DEFAULT_RIGHT_SIDE, Optional ByVal iMode As Integer = 1)

        ' Both lists are trimmed here, but not in the setters. An empty Secondary falls back to
        ' the trimmed Primary.
        _Primary = sPrimary.Trim
        _Secondary = sSecondary.Trim
        If _Secondary = "" Then
            _Secondary = _Primary '第二一覧が無い時は第一一覧を入れとく…
        End If

        ' LEFT_SIDE and RIGHT_SIDE are the entries AddSideEntries puts at the head of every
        ' rebuilt list. iMode 1 puts both there, and any other value puts only LEFT_SIDE.
        LEFT_SIDE = LeftSide
        RIGHT_SIDE = RightSide
        _Mode = iMode

    End Sub
    Public Property Primary() As String
        Get
            Return _Primary
        End Get
        Set(ByVal value As String)
            ' Secondary takes the new Primary only while Secondary is still empty, so this setter
            ' never replaces an existing Secondary and never calls Normalize.
            _Primary = value
            If _Secondary = "" Then
                _Secondary = _Primary '第二一覧が無い時は第一一覧を入れとく…
            End If
        End Set
    End Property
    Public Property Secondary() As String
        Get
            Return _Secondary
        End Get
        Set(ByVal value As String)
            ' An empty value falls back to the current Primary. Primary itself is not rebuilt
            ' here; only Normalize does that.
            _Secondary = value
            If _Secondary = "" Then
                _Secondary = _Primary '第二一覧が無い時は第一一覧を入れとく…
            End If
        End Set
    End Property
    Public Property Mode() As Integer
        Get
            Return _Mode
        End Get
        Set(ByVal value As Integer)
            _Mode = value
        End Set
    End Property

    ''' <summary>
    ''' キーから対象データを読む
    ''' </summary>
    ''' <param name="sKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFirstValue(ByVal sKey As String) As String
        ' Only the key part of sKey is used, so a full item may be passed. The whole first item of
        ' that key's group is returned, not just its value. Because groups are sorted descending,
        ' Secondary A'1~!A'2 gives A'2 for key A, and an absent key gives "".
        Dim szAns As String
        'キー部分取得
        Dim szFind As String = ExtractKey(sKey).Trim

        szAns = ""
        'データ　Load
        RebuildIndex()

        '一致するKeyを探す
        For iL As Integer = 0 To aAlias.Length - 1
            If szFind = aAlias(iL) Then
                szAns = aKeyword(iL)(0).Trim
                Exit For
            End If
        Next
        Return szAns
    End Function

    ''' <summary>
    ''' キーからデータ配列取得
    ''' </summary>
    ''' <param name="sKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllValues(ByVal sKey As String) As String()
        Dim szAns As String()
        'キー部分取得
        Dim szFind As String = ExtractKey(sKey).Trim

        szAns = New String() {}
        'データ　Load
        RebuildIndex()

        '一致するKeyを探す
        For iL As Integer = 0 To aAlias.Length - 1
            If szFind = aAlias(iL) Then
                ' A copy is returned, so the caller's changes never reach the index. An unknown
                ' key gives an empty array.
                szAns = CType(aKeyword(iL).Clone(), String())
                Exit For
            End If
        Next
        Return szAns
    End Function

    ''' <summary>
    ''' 項目を先頭に登録し直す
    ''' </summary>
    ''' <param name="sEntry">項目</param>
    ''' <remarks></remarks>
    Public Sub UpdateEntry(ByVal sEntry As String)
        Dim szRowData As String, szRemoved As String
        Dim aTemp As String() = New String() {}

        szRemoved = ""
        szRowData = ""

        '第一一覧
        aTemp = Split(_Primary, "~!")
        ' Primary loses every item with sEntry's key, while Secondary below loses only items equal
        ' to sEntry, so Secondary keeps the key's other values.
        szRemoved = RemoveByKey(aTemp, sEntry)
        ' Side entries are stripped first so that AddSideEntries can put them back at the head
        ' without duplicates.
        RemoveSideEntries(aTemp)
        szRowData = JoinItems(aTemp)
        ' With Mode 1, Primary LEFT_SIDE~!RIGHT_SIDE~!A'1~!B'x and sEntry A'2, the result is
        ' A'2~!B'x, and then LEFT_SIDE~!RIGHT_SIDE~!A'2~!B'x.
        szRowData = sEntry & "~!" & szRowData
        szRowData = AddSideEntries(szRowData)
        _Primary = szRowData

        '第二一覧
        szRowData = ""
        aTemp = Split(_Secondary, "~!")
        szRemoved = RemoveByValue(aTemp, sEntry)
        RemoveSideEntries(aTemp)
        szRowData = JoinItems(aTemp)
        szRowData = sEntry & "~!" & szRowData
        szRowData = AddSideEntries(szRowData)
        _Secondary = szRowData

        ' Only Secondary is deduplicated here. Normalize then replaces each Primary item with the
        ' first of its key's descending group, so Primary's head keeps sEntry's key but holds
        ' sEntry itself only if sEntry sorts first within that key.
        RemoveDuplicates(_Secondary)
        Normalize()
    End Sub

    ''' <summary>
    ''' 第二一覧から値の一致する項目を取り出す
    ''' </summary>
    ''' <param name="sValue">値</param>
    ''' <returns>取り出した項目</returns>
    ''' <remarks></remarks>
    Public Function TakeSecondaryValue(ByVal sValue As String) As String
        Dim szAns As String = ""
        ' Every Secondary item equal to sValue after trimming is removed and returned, joined by
        ' ~!. Normalize then drops a Primary item whose key lost all its items, or swaps it for
        ' that key's new first item.
        szAns = TakeValueFrom(_Secondary, sValue)
        Normalize()
        Return szAns
    End Function

    ''' <summary>
    ''' 第二一覧からキーの一致する項目を取り出す
    ''' </summary>
    ''' <param name="sKey">キー</param>
    ''' <returns>取り出した項目</returns>
    ''' <remarks></remarks>
    Public Function TakeSecondaryKey(ByVal sKey As String) As String
        Dim szAns As String = ""
        ' Matches on the key instead of the whole item, so all items of that key leave Secondary
        ' and Normalize drops the key from Primary.
        szAns = TakeKeyFrom(_Secondary, sKey)
        Normalize()
        Return szAns
    End Function

    ''' <summary>
    ''' キーとデータを結合
    ''' </summary>
    ''' <param name="sKey">キー</param>
    ''' <param name="sWord">データ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function JoinKeyValue(ByVal sKey As String, ByVal sWord As String) As String
        ' Only the key part of sKey is kept. A blank sWord yields the key alone, with no
        ' delimiter.
        sKey = ExtractKey(sKey.Trim).Trim
        sWord = sWord.Trim
        If sWord = "" Then
            Return sKey
        End If
        Return sKey & CSV_DELIMITER & sWord
    End Function

    ''' <summary>
    ''' キーとデータに分解
    ''' </summary>
    ''' <param name="sRowData">生データ</param>
    ''' <param name="sKey">キー</param>
    ''' <param name="sWord">データ</param>
    ''' <remarks></remarks>
    Public Sub SplitPair(ByVal sRowData As String, ByRef sKey As String, ByRef sWord As String)
        ' ExtractKey and ExtractValue both pass through here, so every key comparison in the class
        ' depends on how SplitAtDelimiter splits an item.
        Dim iRet As Integer = str.SplitAtDelimiter(sRowData, CSV_DELIMITER, sKey, sWord, False)
    End Sub

    ''' <summary>
    ''' キー部分を取り出す
    ''' </summary>
    ''' <param name="sRowData">生データ</param>
    ''' <returns>キー</returns>
    ''' <remarks></remarks>
    Public Function ExtractKey(ByVal sRowData As String) As String
        Dim szWord As String
        Dim szKey As String = ""
        szWord = ""
        SplitPair(sRowData, szKey, szWord)
        Return szKey
    End Function

    ''' <summary>
    ''' データ部分を取り出す
    ''' </summary>
    ''' <param name="sRowData">生データ</param>
    ''' <returns>データ</returns>
    ''' <remarks></remarks>
    Public Function ExtractValue(ByVal sRowData As String) As String
        Dim szWord As String
        Dim szKey As String = ""
        szWord = ""
        SplitPair(sRowData, szKey, szWord)
        Return szWord
    End Function

    ''' <summary>
    ''' 数字だけか
    ''' </summary>
    ''' <param name="sData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsNumeric(ByVal sData As String) As Boolean
        ' Declared in this class, it hides the Visual Basic IsNumeric function for unqualified
        ' calls made inside the class.
        Return str.AllCharsIn(sData, "0-9")
    End Function

    ''' <summary>
    ''' 第一一覧を第二一覧に合わせて整える
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Normalize()
        Dim szRowData As String
        Dim aTemp As String() = Split(_Primary, "~!")
        ' The index is rebuilt first, so Primary follows the current Secondary.
        RebuildIndex()
        Dim bFound As Boolean
        Dim szFind As String
        Dim bExist As Boolean
        Dim iMax As Integer
        Dim szCompare As String

        '第一一覧の項目を第二一覧の先頭データに置き換える
        For iL As Integer = 0 To aTemp.Length - 1
            bFound = False
            szFind = ExtractKey(aTemp(iL)).Trim
            For iC As Integer = 0 To aAlias.Length - 1
                If szFind = aAlias(iC) Then
                    bFound = True
                    ' IndexOf searches only positions 0 to iL-1, so a key repeated in Primary
                    ' keeps its first position and later copies are blanked. At iL = 0 the count
                    ' is zero and nothing is found.
                    If Array.IndexOf(aTemp, aKeyword(iC)(0), 0, iL) < 0 Then
                        aTemp(iL) = aKeyword(iC)(0)
                    Else
                        aTemp(iL) = ""
                    End If
                    Exit For
                End If
            Next
            ' Items whose key is not in Secondary are dropped.
            If Not bFound Then
                aTemp(iL) = ""
            End If
        Next

        '第一一覧に無いキーを追加
        For iA As Integer = 0 To aAlias.Length - 1
            ' Keys missing from Primary are appended in the order they first appear in Secondary.
            ' Ignoring side entries, take groups A {A'2, A'1}, B {B'x}, C {C'9} and Primary
            ' B'old~!Z'q: the loop above yields B'x and a blank, this loop adds A'2 and C'9, and
            ' the result is B'x~!A'2~!C'9.
            bExist = False
            iMax = aTemp.Length
            For iX As Integer = 0 To iMax - 1
                szCompare = ExtractKey(aTemp(iX)).Trim
                If aAlias(iA).Trim = szCompare Then
                    bExist = True
                    Exit For
                End If
            Next
            If Not bExist Then
                ReDim Preserve aTemp(aTemp.Length)
                aTemp(aTemp.Length - 1) = aKeyword(iA)(0)
            End If
        Next

        ' Side entries are removed and re-added so that they lead the list, whatever their
        ' position in Secondary.
        RemoveSideEntries(aTemp)
        szRowData = JoinItems(aTemp)
        szRowData = AddSideEntries(szRowData)
        _Primary = szRowData
    End Sub

    ''' <summary>
    ''' 第二一覧からキー別の項目を作り直す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RebuildIndex() As Integer
        ' The index is rebuilt from scratch on every call. Items with an empty key are skipped,
        ' and each group holds whole trimmed items. For Secondary A'1~!B'x~!A'2, aAlias becomes A,
        ' B and the groups become A'2, A'1 and B'x.
        aAlias = New String() {}
        aKeyword = New String()() {}
        Dim aRowData As String() = Split(_Secondary, "~!")
        Dim szKey As String
        Dim iFound As Integer
        Dim iNew As Integer

        For iL As Integer = 0 To aRowData.Length - 1
            szKey = ExtractKey(aRowData(iL)).Trim
            If szKey <> "" Then
                iFound = -1
                For iC As Integer = 0 To aAlias.Length - 1
                    If szKey = aAlias(iC) Then
                        iFound = iC
                        Exit For
                    End If
                Next
                If iFound >= 0 Then
                    '既存のキーに追加
                    ReDim Preserve aKeyword(iFound)(aKeyword(iFound).Length)
                    aKeyword(iFound)(aKeyword(iFound).Length - 1) = aRowData(iL).Trim
                Else
                    '新しいキー
                    iNew = aAlias.Length
                    ReDim Preserve aAlias(iNew)
                    ReDim Preserve aKeyword(iNew)
                    aAlias(aAlias.Length - 1) = szKey
                    aKeyword(aAlias.Length - 1) = New String() {}
                    ReDim Preserve aKeyword(aAlias.Length - 1)(aKeyword(aAlias.Length - 1).Length)
                    aKeyword(aAlias.Length - 1)(aKeyword(aAlias.Length - 1).Length - 1) = aRowData(iL).Trim
                End If
            End If
        Next

        For iK As Integer = 0 To aKeyword.Length - 1
            If aKeyword(iK) IsNot Nothing Then
                ' Each group is sorted in place, descending, using String.CompareTo, which follows
                ' the current culture.
                SortValues(aKeyword(iK), True)
            End If
        Next
        Return 1
    End Function

    ''' <summary>
    ''' 一覧から値の一致する項目を取り出す
    ''' </summary>
    ''' <param name="sList">一覧</param>
    ''' <param name="sValue">値</param>
    ''' <returns>取り出した項目</returns>
    ''' <remarks></remarks>
    Public Function TakeValueFrom(ByRef sList As String, ByVal sValue As String) As String
        Dim szRowData As String
        Dim aTemp As String() = Split(sList, "~!")
        Dim szAns As String = ""
        ' sList is rewritten through ByRef with matches and blanks removed. Side entries stay
        ' where they are unless they match.
        szAns = RemoveByValue(aTemp, sValue)
        szRowData = JoinItems(aTemp)
        sList = szRowData
        Return szAns
    End Function

    ''' <summary>
    ''' 一覧からキーの一致する項目を取り出す
    ''' </summary>
    ''' <param name="sList">一覧</param>
    ''' <param name="sKey">キー</param>
    ''' <returns>取り出した項目</returns>
    ''' <remarks></remarks>
    Public Function TakeKeyFrom(ByRef sList As String, ByVal sKey As String) As String
        Dim szRowData As String
        Dim aTemp As String() = Split(sList, "~!")
        Dim szAns As String = ""
        sKey = ExtractKey(sKey).Trim
        ' Only the key part of sKey is matched.
        szAns = RemoveByKey(aTemp, sKey)
        szRowData = JoinItems(aTemp)
        sList = szRowData
        Return szAns
    End Function

    ''' <summary>
    ''' 項目の重複を消す（前側優先）
    ''' </summary>
    ''' <param name="sList">一覧</param>
    ''' <remarks></remarks>
    Public Sub RemoveDuplicates(ByRef sList As String)
        Dim aTemp As String() = Split(sList, "~!")
        ' Earlier items win: for A'1~!B~!A'1 the later A'1 is blanked and JoinItems drops it,
        ' leaving A'1~!B. Blank items never count as duplicates.
        For iL As Integer = 0 To aTemp.Length - 2
            For iC As Integer = iL + 1 To aTemp.Length - 1
                If Not aTemp(iL).Trim = "" And aTemp(iL).Trim = aTemp(iC).Trim Then
                    aTemp(iC) = ""
                End If
            Next
        Next
        sList = JoinItems(aTemp)
    End Sub

    ''' <summary>
    ''' 値の一致する項目を配列から消す
    ''' </summary>
    ''' <param name="aTemp">配列</param>
    ''' <param name="sValue">値</param>
    ''' <returns>消した項目</returns>
    ''' <remarks></remarks>
    Public Function RemoveByValue(ByRef aTemp As String(), ByVal sValue As String) As String
        Dim szAns As String = ""
        sValue = sValue.Trim
        ' Matches are blanked in the caller's array rather than removed, so positions stay stable,
        ' and JoinItems drops the blanks later. Each collected match is followed by ~!, and the
        ' trailing separator goes to TrimSuffix.
        For iL As Integer = 0 To aTemp.Length - 1
            If aTemp(iL).Trim = sValue Then
                szAns = szAns & aTemp(iL).Trim & "~!"
                aTemp(iL) = ""
            End If
        Next
        szAns = str.TrimSuffix(szAns, "~!")
        Return szAns
    End Function

    ''' <summary>
    ''' 値の一致する項目を配列から消す（複数の値）
    ''' </summary>
    ''' <param name="aTemp">配列</param>
    ''' <param name="aValues">値</param>
    ''' <returns>消した項目</returns>
    ''' <remarks></remarks>
    Public Function RemoveByValues(ByRef aTemp As String(), ByVal aValues As String()) As String
        Dim szAns As String = ""
        For iV As Integer = 0 To aValues.Length - 1
            ' The trimmed value is written back into aValues, so the caller's array changes too.
            aValues(iV) = aValues(iV).Trim
            For iL As Integer = 0 To aTemp.Length - 1
                If aTemp(iL).Trim = aValues(iV) Then
                    szAns = szAns & aTemp(iL).Trim & "~!"
                    aTemp(iL) = ""
                End If
            Next
        Next
        szAns = str.TrimSuffix(szAns, "~!")
        Return szAns
    End Function

    ''' <summary>
    ''' キーの一致する項目を配列から消す
    ''' </summary>
    ''' <param name="aTemp">配列</param>
    ''' <param name="sKey">キー</param>
    ''' <returns>消した項目</returns>
    ''' <remarks></remarks>
    Public Function RemoveByKey(ByRef aTemp As String(), ByVal sKey As String) As String
        Dim szAns As String = ""
        Dim szItemKey As String = ""
        sKey = ExtractKey(sKey).Trim
        For iL As Integer = 0 To aTemp.Length - 1
            ' Compares keys only, so every item sharing sKey's key part is removed, whatever its
            ' value.
            szItemKey = ExtractKey(aTemp(iL)).Trim
            If szItemKey = sKey Then
                szAns = szAns & aTemp(iL).Trim & "~!"
                aTemp(iL) = ""
            End If
        Next
        szAns = str.TrimSuffix(szAns, "~!")
        Return szAns
    End Function

    ''' <summary>
    ''' 先頭に左側（と右側）を付ける
    ''' </summary>
    ''' <param name="sRowData">生データ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AddSideEntries(ByVal sRowData As String) As String
        ' When sRowData is empty the built string ends in ~!, which is passed to TrimSuffix below.
        If _Mode = 1 Then
            sRowData = LEFT_SIDE & "~!" & RIGHT_SIDE & "~!" & sRowData
        Else
            sRowData = LEFT_SIDE & "~!" & sRowData
        End If
        sRowData = str.TrimSuffix(sRowData, "~!")
        Return sRowData
    End Function

    ''' <summary>
    ''' 左側と右側の項目を配列から消す
    ''' </summary>
    ''' <param name="aTemp">配列</param>
    ''' <remarks></remarks>
    Private Sub RemoveSideEntries(ByRef aTemp As String())
        Dim szRemoved As String = ""
        ' Both side values are matched after trimming, wherever they sit in the array.
        szRemoved = RemoveByValue(aTemp, LEFT_SIDE)
        szRemoved = RemoveByValue(aTemp, RIGHT_SIDE)
    End Sub

    ''' <summary>
    ''' 空でない項目をつなぐ
    ''' </summary>
    ''' <param name="aTemp">配列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function JoinItems(ByRef aTemp As String()) As String
        Dim szRowData As String = ""
        For iL As Integer = 0 To aTemp.Length - 1
            ' Blank and whitespace-only items are dropped and the rest are trimmed. The array
            ' passed ByRef is not changed.
            If aTemp(iL).Trim <> "" Then
                szRowData = szRowData & aTemp(iL).Trim & "~!"
            End If
        Next
        szRowData = str.TrimSuffix(szRowData, "~!")
        Return szRowData
    End Function

    ''' <summary>
    ''' 並べ替え
    ''' </summary>
    ''' <param name="aValues">配列</param>
    ''' <param name="bDescending">逆順</param>
    ''' <remarks></remarks>
    Public Sub SortValues(ByVal aValues As String(), Optional ByVal bDescending As Boolean = False)
        If Not bDescending Then
            ' aValues is sorted in place, so the caller sees the new order in its own array, which
            ' is how RebuildIndex's groups get sorted.
            Array.Sort(aValues, New Comparison(Of String)(AddressOf CompareTo))
        Else
            Array.Sort(aValues, New Comparison(Of String)(AddressOf CompareDescendingTo))
        End If
    End Sub

    ''' <summary>
    ''' キー別の項目のCSV形式文字列を取り出す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuildGroupsText() As String
        ' Reads aKeyword as the last RebuildIndex left it, without rebuilding. It produces one
        ' line per key with items joined by commas, and every line, the last included, ends in
        ' vbCrLf.
        Dim szKeys As String = ""
        Dim szValues As String = ""

        For iL As Integer = 0 To aKeyword.Length - 1
            szValues = ""
            For iC As Integer = 0 To aKeyword(iL).Length - 1
                szValues = szValues & aKeyword(iL)(iC) & ","
            Next
            szValues = str.TrimSuffix(szValues, ",")

            szKeys = szKeys & szValues & vbCrLf
        Next
        Return szKeys
    End Function
    ''' <summary>
    ''' キーのCSV形式文字列を取り出す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuildKeysText() As String
        ' Reads the index as last built, joining the keys with commas in first-seen order.
        Dim szAliases As String = ""
        For iL As Integer = 0 To aAlias.Length - 1
            szAliases = szAliases & aAlias(iL) & ","
        Next
        szAliases = str.TrimSuffix(szAliases, ",")
        Return szAliases
    End Function

    ''' <summary>
    ''' 比較処理１
    ''' </summary>
    ''' <param name="x">一つ目の文字列。</param>
    ''' <param name="y">二つ目の文字列。</param>
    ''' <returns>
    ''' 比較結果を示す 32 ビット符号付き整数。<br/>
    ''' x が y より小さいときは 0 より小さい数。<br/>
    ''' x が y と等しいときは 0。<br/>
    ''' x が y より大きいときは 0 より大きい数。<br/>
    ''' </returns>
    Private Shared Function CompareTo(ByVal x As String, ByVal y As String) As Integer
        Return x.CompareTo(y)
    End Function

    ''' <summary>
    ''' 比較処理２(逆)
    ''' </summary>
    ''' <param name="x">一つ目の文字列。</param>
    ''' <param name="y">二つ目の文字列。</param>
    ''' <returns>
    ''' 比較結果を示す 32 ビット符号付き整数。<br/>
    ''' x が y より小さいときは 0 より大きい数。<br/>
    ''' x が y と等しいときは 0。<br/>
    ''' x が y より大きいときは 0 より小さい数。<br/>
    ''' </returns>
    Private Shared Function CompareDescendingTo(ByVal x As String, ByVal y As String) As Integer
        ' Swapping the arguments reverses the order, which gives RebuildIndex its descending
        ' groups.
        Return y.CompareTo(x)
    End Function

#End Region

End Class
