''' <summary>
''' Reversibly scrambles text in two ways: a byte cipher that adds repeating key bytes to UTF-8 text
''' (fixed, or chained on the previous output byte), and a table cipher that substitutes each code
''' page 932 byte through one of five lookup tables chosen by running state. Both return Base64. The
''' Marked variants wrap the text between two HederAddCharacter markers with random padding before
''' encrypting, and cut it back out after decrypting. LoadTables must run before the table
''' functions, because it fills encodeTables and decodeTables from the embedded sources using
''' DecryptMarked and HexToBytes. Module state is shared: SetKey replaces defaultKey, which also
''' decodes the error texts, and RandomFill remembers lastFillLength between calls.
''' </summary>
Module TextCipher

    Public Const Version As String = "1.0.0.0,   2015/09/10"

    ''' <summary>
    ''' Mode numbers read by Encrypt and Decrypt, which callers pass as the literals 0 and 1; any
    ''' other value leaves every output byte at zero.
    ''' </summary>
    Private Const ModeFixed As Integer = 0
    Private Const ModeChained As Integer = 1

    '   暗号化データー内の区切り文字列
    Private HederAddCharacter As String = ChrW(8) & "{"

    ''' <summary>
    ''' Code page that turns every key string a caller passes into bytes, in SetKey(String) and all
    ''' the key-taking wrappers; both directions must get the same string for the bytes to match.
    ''' </summary>
    Private Const KeyCodePage As Integer = 932

    '   鍵 (固定)
    Private defaultKey() As Byte = System.Text.Encoding.ASCII.GetBytes("DEFAULT_KEY_PLACEHOLDER")
    '   鍵 (連鎖)
    Private chainKey() As Byte = System.Text.Encoding.ASCII.GetBytes("CHAIN_KEY_PLACEHOLDER")
    '   鍵 (区切り付)
    Private markKey() As Byte = System.Text.Encoding.ASCII.GetBytes("MARK_KEY_PLACEHOLDER")

    ''' <summary>
    ''' Base64 ciphertext of the texts shown when DecryptTables (TableErrorMessage) or Decrypt
    ''' (ErrorMessage) catch an exception; both are decoded at that moment with DecryptDefault, so
    ''' they depend on the current defaultKey.
    ''' </summary>
    Private Const TableErrorMessage As String = "Ke/5V8sOJrwkkLahUJWlyZyn1bOblebLyd2W"
    Private Const ErrorMessage As String = "Ke/5V8sOJrwkkLahUJWlyZyn1bOWlenSyeGW"

    ''' <summary>
    ''' Length chosen by the last RandomFill call; the head and the tail call of one Marked
    ''' encryption both update it.
    ''' </summary>
    Private lastFillLength As Integer = 0

    ''' <summary>
    ''' Key string for LoadTables; it goes through DecryptMarked, so it is encoded with KeyCodePage
    ''' and used in chained mode.
    ''' </summary>
    Private TableKey As String = "RlMMc5DC7mD2XgjlUAgXslZiLwXF76GikatcweLK="

    ''' <summary>
    ''' Number of tables in each set; the lookups pick one with c2 Mod 5, which matches this count
    ''' and the upper bound 4 of both arrays.
    ''' </summary>
    Private Const TableCount As Integer = 5

    '   変換テーブル
    Private encodeTables(4)() As Byte
    ''' <summary>
    ''' Filled by LoadTables. Each table is indexed by a byte value, so it needs 256 entries, and
    ''' decodeTables(k) must undo encodeTables(k) for every k, since both directions choose k from
    ''' the same c2 sequence.
    ''' </summary>
    Private decodeTables(4)() As Byte

    ''' <summary>
    ''' Sources for encodeTables(0..4): each is Marked chained-cipher output under TableKey, and its
    ''' plaintext is a hex string that HexToBytes turns into the table.
    ''' </summary>
    Private encodeTableSource0 As String = "oHMPrXwRYTerhR2JPOe6hT7CjDv93aF2GNeaPchhAq+KTgatkF0GiS2+j0HhrVLcmifUhQmTUgimaAWmbT7yuYMx+cRs9Zk85r2BRv32zYEhrF4ju3wvoT/HZRyYIcWQUQKJJMaQbTXVtmEyx4AJhS/WuYljIue2cA6TOfeyXh2JIbJJ/LVa/tmrcxmTZBrWuHk2w694EH8JhlEEnmsg2KNd9rZnI7plGoglp0DxpDHKmVkgtWgfxJ1oHcBzON+iOb9qJM6UcjPouXQelFAHhSjFYe2tRwiGEKVlH8qVPemvfTzmwYFRA3oDbwSlcC7eupBK6aVP6ch/G8dyC4cPwWn50a+ITfe6hT8Gq3A6za1xC4klrodXEtCghT3IfhGbY/3PqU3alSbgnjzcqnIz1YBL7N/Gl1sBqWT5pEbgxJBYG7iQXfmyUOnFexu6YvGgN+KSH8KPTf/JdCvOtpFA8bqiZPexVeXMoV8fuqVjC4wjsHoZombqq0/bs2j1un9J+c94Pt2+kVUFi2YYmCqtYyrUnnI3AKtnAIAkynkauk7WgxK3WtKXUxXHgRTGh04FmFr95adc4ZArzp9cK9vLlTrWjTn2tmMhky7BWyKmOdWqdjPak1X13rFqJbujWOSMJ72YWwrDmmwtxXURmmP5yZ8xsmX51pUft304+MJ2Pdu9kVEAhFQGkvXjy6yMdmA="
    Private encodeTableSource1 As String = "i4Yrw5Hy7Z1B86xB37N6RuGSYAWufSfOkXIarE/Mh0L1xKJyOOCcP7xuKsNwMqlK0m4sr0PjyKVrCoZR9Neudj/NsGb6nz7EoWQPv5RiFp1F2KN5JbSFHaxd38aAA51iJ82ILNOhci/ZqlMRokPQcwmteyrgvJlV+bZWAbNl+9N9EIkTxX8Uo2Qex34ixoNK+8eWPAOfQMBf9NO0hFD327xuB3cew3QTvWf3r0n+x1382LuJMMORUAq+i0jq0Y8qmyqscT7y5bijZQGSLMKiWf/ZiSakSg+MJrmHVRipRACdcCzCkkYDjjnAXfTLoV8ayLKGNtSHMuGoVBKNLK1SCZAqvJddFKJPCpRwMMuqURGfRL5X9tSnZyfJqmsWnjvdtGcPqEjVgR3GcPG3jV4UsmMjuY5iBqFIA508tkrpvJtbFbCWUPSuV/HSiTvlhB2aPPy2TfnjxpxK4cKQXxanbBfWlTCoQM6wikT6y6p9ILla99CCIdGAG5ko4qMxzJ5jK8t3LNTCoFIQpX05vWb5v5hfEMuhdiy5dP7DoVwBljLHfgWsUsyPUQOya/vRkFsexZQ7BaNS4ZEt1a5/Q+nRq2MMfTDhp1EJhS6yR/u2WwCeaDPEZhmvfjnXqlgnznwYhjPqwZNuIeW5eBOLQ/fFeDu1a/y0kjO3gTjnxHoPvXpC/8ilTQurI92OYFst/RM="
    Private encodeTableSource2 As String = "l5B1P/izZQ9RTdRrEK93NshtMMWgeCnRk28Wmjy0WBm/kWESwYgnrkrxzpFG/adV5Zhb9qtjGcCNS+S0aS7rto0v47Zg35Ay37OBSe7Wp1/ypFEDlUkCeROLGcR9AYxG+umsXB/CmmIXt2guynUCehK4lF4buJNO5p4zxZY52qhAyoIOwXj4v4VF9sp/NeC9nmEUq4Q2vWjxrYNH6s+ZbSKva/a1kkfdpzzBdfvomDXcwI5jAnMpz7uGOeSbbxOVJpk95syigDoBmU/hl0Dst2cnpkjVeUjOayPTp24Xnm8ZxJhODJ9zHa9GwHpEAqmKUhG7dxWaVAeLLdFrAHcBo0fOnmMc0Z0867SJR+PJekLjokPOfDzuy6ZjKNCCHpM666djIpVEyWQdrj7nzJtlGJNUA655JdyidRqpS9SAPvzSv5d5QNGTOd66eiraeB2dP/y2W/zjuZRF2KddGcOTU/jdrlPfkSzUrGg65MmlUOeSTgKENdWFL7JI/LZG376ddimtcB3as3Iuyqlf7aND0LGNRAGdbR+oX+S0fiCldP7EcQioSdKSUAe6bQ69ilIDjVLj1ZM/uFHhw59fG7qWU+ifR+C0YQq1XfC0TP60R+W+h1cHgkHu1KtxOMenag6MGJdpIM+vfk33xHgKlV7ywZkqvXD525Yu07F6O8+EROC8jEr8wKtwA3sTZmM+698="
    Private encodeTableSource3 As String = "uooqy9CLTKqGWPSobSHJm1r3zJt5OdGlYDHXkyOjVQarZzrcvogrxXUUt2YAp0jOdPrnliDFj10ZqEwMqnhF4LJfI7hl648v57yETvTgvnAOlEz9wXQ2qVzrnXYIfTrzyp9M0K12PfvUo1kWuF7ehC/mv4JaBrWKPtyROuegSfCWMcVwO8FW9s+lcRmkdS7hvHU+yqRd648Zp35M8OO3kUvsoz7StHINozGzWunVhxywdDzpu10ToGsmz65cLcBv85Y13LR3S/LcrGb+sGYuvm4gjimuSfy3XACYYBuqRwGLZjHZuXY81ZEhpEgFsnVIA7J1E5Qqx6lU57hfAHX935AowppbFqhK+L6XahTEcT3qoDi/aybKoHQn6rlsCH4izJE54IUvs1cQkSjMl2olxG4pu4xTBrVnO+WWOMFtJN6rgTn10IgosGAqw3Mztl7oj1bwomYWy61j9NCSbinToFUYplbSdRK4k0kTu6N2EaE53LJhB50qr1XYrmLfnl8XvIMnzpxuOePJeEbfkTCrURCwdDnayJM824Q69cGDO79zCnk7w2cRwpJX+a2DNOfCkmH53qFBznojxKRmLM69ii3IZxfAcAuiOM+LKtWSHL+NUQOKMdqaajLMn0oYuXILexPFo18fvpdR97Jh+9mRNeebPtR3R+CDLNesiEPHpWkq16uCIdSVRc4/EOfquaA="
    Private encodeTableSource4 As String = "roNGAGs1ul7y3YgNn2Qc1aM/+taxgjTel3ghtVHcjmAYxKxxOd6lUuejex64fwh/JKZyAmcQvIxfAXMsxp5kDqpUGahRzGj75LuPaRjau3YWmkPwsW0ejzm9VBuWMcuWXCS6XiG6i1wCo1APmjnCavvnwoRO++KxXgR5K9aLK8xqCogl3ZEcr3Q8679hFaeGVQq3dD/flCCOLtewcUL688V7G45EBYou1YApuFUcnSrAm2Mdv18WqX1O8MV0POmgOLRuJ9KrgDkCqGL3t3w41otGwG0BazO7S+7DoWcIfjTev5tQA4Ba/sVl+sKRWRW+gUsElDi3bSfBcyqtU+uMTNNwHb6YXQFzKMy2hjHnonggnz7Ffjz5zKVoMdqiTtCPUuSsa+qdPLiWN7t5NO7JkzHqrJBS+OWegSu0SsJ7OeS/o2Ehx3kYkEsKnkj1njvSgVPsjTngxJVBwo9QCbqHQt/GgCiiOdO1hk0VrZJL66I6zbJdB6MxsVPhuGDtxJBVF7doG6yPVASybjHbmyiZPfjWpHQ68NOKOLR0QtSLVOGWQMyfTNamZx7HhSDEj2oky5pOCJM1r1Tht4FG/9bEnFX6p2MaoUbykz/HZSy+U/fexKJR3q50Sv3Xq1kpxG/znVEFtIRPB7SJOsZ2J92RNN2MOL5nLrZM++a9iDa8mEn/68WjSxZ7WvfbqoJD/vc="
    ''' <summary>
    ''' Sources for decodeTables(0..4), stored and loaded the same way as the encode sources.
    ''' </summary>
    Private decodeTableSource0 As String = "nIssjI0pr03KnErTl1wPt38i0pRlL9asZDbdkS6fPebCiFP+98p+Gp5J/suBO65g/qWBFpJPC7CALK1yGMGhaSG7k1PjlTXMoWoVwINcDZAwq18WrVcTjyakSfuuTfvTpG8RnGMUv4xM/buQPcJe76p+OO3OqHxF2Zs3x6dhDKI2um3zznsOm1kdwX8jxoZdEqN5JNmYO8Ne8tvChF0azqlgCY035qBXAGn3vFIHhAmWVwqtcQOiWRnNnmD58b1r8KRN+9ildynjtXMRgynUjkHtli+2WxahMc2XVwmiQvK9oGYOsV8gw3sFfSXLoGs73L+EKK9I4btuGrpf8rdcF5YmvIZVDZ1G8rqccx3QlHEWpjm/ekcIn3xDA51T97ZrMsBzNLxyF4RU85lM9tKkUtmuZCfds3wt8r9n544rzqJwON/DnlPzo1AUm0PvkzS0ThSRGrB7N+SmVgKQWBu+hjj1vGb4oFUKq3xT/efGhyu4bjfWjkrHbQR/PNB3I9alfCe3kE8Ov3kyz72IMqU40rCLUyHOrnUXqkTcuHQQqUvUgxO2XdeYWBnRkCfZqXlI+uKccSq/V9udcSjMo3JG76xa5Kh0EZtU34sjp27+n08Nso9L4rlwOOOlehncnz+9V/nmvoRbBrF5G6VR7siLPeODLatSF5IguH9ODqtHAJBrNNGxYPcHjh6vjUo7Ifk="
    Private decodeTableSource1 As String = "lGwr5MdqEWAq5pkjtHtH/dWOUf714KR8INKUMKxQ26uGOuzCmlzzrlkGq1Pkwl3qq00AdfW7hUYIjzbarH1N7NKFVfarTtyPYBjCn2AjwG8GeC7WnVYAZ/erUQiHH8OTUxWoSAKSaiCyfBvNnELBWOnQol4btZtqEqZD1rtuG7tO3Jg287RH47WBQ+GbaR3LnVUZn3IZni2kVxvQnmko78V6GZ5aFZ1XFZEuwFkUkSCxeDPbnEj2wZVWC6ZMCppMymf3zaNfGrqYWf23VPDalT/0nU3cfDzVfy7ZvIw7zapkJc+idRTIhyGUMcaRVgKqe0gFlDy8bjrJilHOfhORWeuJRgSheyOiYRfQoFkQlWkSoC+oS/bQpolD/NicT9WhdhCWZOWYNqt5DoU127yPOr2JRwKhZBerkUDLaPClbizcuXxI8r9uC5JoE5VV4qBMxqhc16lzLtiaOOS3m3AazY9gBZAipUUDolwZxqZtDaFL589/H7tk+KpCAIghs3w59LxgEaWEVAaxYjbenz7HdDLbq45aGLZgBIYq4ZhO+qNQ2Iha54Q+68WZWOe6eVAJmFv03rNq7J5B/Nm2jkwGrV30tGwns28gnkzUhFPxkDz34MWEFsiCTBCxdxnZqE/ejyvTpXVK9evBdiCpaTTRhzywWfethyCPQfnivHL/5rmgdh3Cd1H1rkeWfWZGC+o="
    Private decodeTableSource2 As String = "p4VYG/GxKfGUVuKRPebNsHIUs31B7reTNPHJdPmhQPrZonI1/dGXOcaCRuWjc/S6XuTQiiK7hEj7z3Us1baTRgSFYAF/Bm4Hpm8j2KN2Pcl5CZ5pE5pY3Jg6tYgjjT3kuJVU8MiETP/Kpl8fw3sIcgWgdyvZpIpJ6qM7zq5b98dk8aU7+b9YDK97ONR6Q+7hvnxJ2b95EY0eoWIdxqFgH7t7FptH+rppHooorFIVoDHKpXo4zYZQ9NavaC3IqFr4niu1jFwFvIFbD5U9vHMywoI1rl7upYEalEPy0KFQ6sKBSf3JnVIVtlrrkD7s1K6OSw2tZgCAI82TNeeaRdByP8RZ99CwjkfNqHAx4KN6Kuy0X+B+FMWnYSPDnl/6uWkOrlnz1HcKhRTLdAWhcy7YlC3Wk2AXuIY5A5Aupz7HlFYOyaSIQd+kUO/Pfx+/VN6aKdB+A5FUGc6aOfPMuIg75qGBP9qIJLaNT/TovJla8b5rGtGKPOCCK7FI+7VE5LmVbBOOXAOqdR/RhmQamDvAaCLIjmgm2KplDI1FBIsy2HQIkR/HdQmobSjUoU0Mqnk826pZKtCNGJk69uCpiED50oMfqGUtuHc8wXcaj1jjfS3kt4ZC2aliMO24iDwIljOrRNKheDjqy6VkAYEVoGYNnlzrnEfAkiuobjby3qxaC5hoILqURwWXRZVrQvbiztk="
    Private decodeTableSource3 As String = "w7NkA86J9/KWW+aTQOfMrHACrGAs1p1d+eOrVOGRLua+gloLt3olr0zownQTqj7UfBa/auvBm18Unknyu5BT8ceFX/61UMqGRAaqfjPouGcCgCXckDPXhx6dPwF7EZ5gF72GHb6IYRvAn0YFolXUeBC+i1QVv5hZ8K1F6tGDNtl8F5Ii3Jo438CPVPKldh7dxpZqAq9jBnb/uoJF7tOhcSiuVNmleye+ggiEIJZd8aBR/evWkTnipYVC3cFvOeKTI6ZaCq5qLdOudBGiTOfAgR/OZgiEHsqBC6lyLOWoRfPKp20o3Jh5IrFX1JNlHcekckf0w4EirnglsnoRmjfAlD/EgTn346BA77iNUvfRimgQjSChUxO4gFUFwY8wuVny0IMy5pk8xGMhoUHgtI1g/7V/Ov3uu4Yj2axe8Zw68t+qezXw1Iwyrmw3yItJ1pErr30Qfy3Rp4IwsHQg3sOQVvnfokK9WunNo14ivppnEaRO58FxEqpK0oAa0I0Yun9A7L1hJcizgi/Ym2wipkvVhVUXsIRA/NWPNbZpMLt8MbZpCYZL5pJB78ifTeO7eVAUuIEm2KdN3X8q0LJxNNy6fRmcQdiqVu/GcBOMH8Rv/s6fZy/QfUjq2sCOT+DVqEjXcga2h0L848KdQcxwIMaKKdt3EZo6+69RAquFRt6KVPHRqnQwwaFX9XE+DquBQj4="
    Private decodeTableSource4 As String = "uoRiE+ubDc5vOrxPAJteFJ9L/Nm2iDv2xJxR5IwYnnAqxa9uM9mUOseCQNOVVNWDGZlwCW4i1KeALKyCQAe1gUDQrXIGfxeVZCHCm1cbvHkXm0f3w4E8uWT3o3shoFgGsoxI3KxiLtmfchPTkSuuRODHlVMRrYBI144ernkVrW3/u2Ly3Z4nyah9QOmpfSTQp2EmvadZ965U5LyMRAu2oGb/vl/82Yw/5pUvsUQIgRWmZizlrEj0wJZY/OWvikjTcviwfjjryZJeEJZMzpZd+Lh9Eoo0qnkPiUTzzK5e6c6SXCO9hSvtwWsBagGjeS/ms5hY6qU7y5xW+s9uBIoWyYQcsIlHCJQz2qBzK9SpYie4ZOaaPOrQmGoo7b9qEYQs1Y415okislkNmiPImmsozHMow6x4KOGdcCi5ZOiabDbqzZZ3O8Z7C6FnEJpo7aNU4bxl9cKQTwaSL+K2j2IMrmouxYIcmkkIuX5JA7yEI6dO69eJPfWqUN59PNWCLePInU/XqW5C8r2XOwSNOMJa8M2jbzPZtngntE/55bFhDXoinj78xFwQs4xO55JT8dClbCWxjTnGZueYWQuebx7Pm1Dyrlwgqmccjyq4YB6iP+vQonwmsXYh4L14Mc+6cQhz9611QPPTmm0irWbzw5VN8Mhn+b9WC4YcvYpOD5k02JdmHcSjWyzFb8msc2sq1NA="

    '   暗号化・解読　時の初期値
    Private Zc1 As Integer = 19216
    ''' <summary>
    ''' Starting values of c1 to c4 together with Zc1; EncryptTables and DecryptTables copy them
    ''' into locals on every call, so each message starts from the same state and calls do not
    ''' affect one another.
    ''' </summary>
    Private Zc2 As Integer = 191322
    Private Zc3 As Integer = 19241113
    Private Zc4 As Integer = 1596331

    ''' <summary>
    ''' Code page for the message text in the table cipher, unlike the UTF-8 used by the byte
    ''' cipher; substitution works on the bytes this encoding yields.
    ''' </summary>
    Private KeyCodePageB As Integer = 932
    ''' <summary>
    ''' Start offset of the second key index n, and the number of trailing key bytes n never
    ''' reaches; the table cipher also requires keys of at least this plus 2, that is 5, bytes.
    ''' </summary>
    Private FrontCharactersAtMin As Integer = 3


#Region "機能"

    ''' ------------------------------------------------------------
    ''' <summary>
    '''    本体ホスト名＋指定文字列　からkeyを作成。MD5使用
    ''' </summary>
    ''' <returns>MD5でハッシュ化し、Base64文字列にしたもの</returns>
    ''' ------------------------------------------------------------
    Public Function ComputerNameToken(Optional ByVal salt As String = "yjzsAXMHECdCSn3S6_0qPY8") As String
        Dim bytes() As Byte
        ' The token depends on the machine it runs on, so a token made on one computer will not
        ' match one computed on another with the same salt.
        Dim computerName As String = System.Windows.Forms.SystemInformation.ComputerName
        ' Spaces around the salt are dropped, so " abc " and "abc" give the same token; name and
        ' salt are joined with no separator.
        bytes = System.Text.Encoding.UTF8.GetBytes(computerName + salt.Trim())

        Dim hash() As Byte = ComputeMd5(bytes)
        ' MD5 yields 16 bytes, so the result is always a 24-character Base64 string ending in
        ' "==".
        Return System.Convert.ToBase64String(hash)
    End Function


#End Region
    '======================================================================================
#Region "(任意)共通鍵で暗号化・解読"
    ''' ------------------------------------------------------------
    ''' <summary>
    '''    文字暗号鍵を設定する。
    ''' </summary>
    ''' ------------------------------------------------------------
    Public Sub SetKey(ByVal key As String)
        ' Replaces the fixed-mode key of EncryptDefault and DecryptDefault and the key that
        ' decodes the error texts, so data fixed-encrypted before the change no longer decrypts
        ' after it.
        defaultKey = System.Text.Encoding.GetEncoding(KeyCodePage).GetBytes(key)
    End Sub

    Public Sub SetKey(ByVal key() As Byte)
        ' Stores the caller's array itself, not a copy, so later changes to that array change the
        ' key.
        defaultKey = key
    End Sub


    ''' ------------------------------------------------------------
    ''' <summary>
    '''    鍵付で暗号化データーを解読(固定鍵)
    ''' </summary>
    ''' <param name="text">変換対象文字列(Base64)</param>
    ''' <returns>解読した文字列</returns>
    ''' ------------------------------------------------------------
    Public Function DecryptDefault(ByVal text As String) As String
        ' Mode 0 subtracts the repeating defaultKey from each byte; it undoes EncryptDefault only
        ' while defaultKey stays the same in between.
        Return Decrypt(text, defaultKey, 0)
    End Function

    ''' ------------------------------------------------------------
    ''' <summary>
    '''    鍵付で暗号化データーを解読(前データー連鎖)
    ''' </summary>
    ''' <param name="text">変換対象文字列(Base64)</param>
    ''' <returns>解読した文字列</returns>
    ''' ------------------------------------------------------------
    Public Function DecryptChained(ByVal text As String, Optional ByVal key As String = "") As String
        Dim keyBytes() As Byte

        If key.Trim() = "" Then
            keyBytes = chainKey
        Else
            keyBytes = System.Text.Encoding.GetEncoding(KeyCodePage).GetBytes(key)
        End If
        Return Decrypt(text, keyBytes, 1)
    End Function

    ''' ------------------------------------------------------------
    ''' <summary>
    '''    Hedder付　暗号化データーを解読
    ''' </summary>
    ''' <param name="text">変換対象文字列(Base64)</param>
    ''' <returns>解読した文字列</returns>
    ''' ------------------------------------------------------------
    Public Function DecryptMarked(ByVal text As String, Optional ByVal key As String = "") As String
        Dim keyBytes() As Byte

        If key.Trim() = "" Then
            keyBytes = markKey
        Else
            keyBytes = System.Text.Encoding.GetEncoding(KeyCodePage).GetBytes(key)
        End If
        Return DecryptWithMarker(text, keyBytes)
    End Function

    ''' ------------------------------------------------------------
    ''' <summary>
    '''    挿入数字、文字列に対しhedderを取る
    ''' </summary>
    ''' <returns></returns>
    Private Function DecryptWithMarker(ByVal text As String, ByRef key() As Byte) As String

        ' Blank input returns "" before Base64 decoding, so no error box is shown for it.
        If text.Trim() = "" Then Return ""
        ' Marked data always uses the chained mode 1.
        Dim decoded As String = Decrypt(text, key, 1)

        '   区切り文字列の開始と終了を検出し、間の文字列を返す
        Dim idx1 As Integer = decoded.IndexOf(HederAddCharacter)
        ' With no marker, as happens with a wrong key or unmarked data, "" is returned instead of
        ' the garbled text.
        If idx1 < 0 Then Return ""
        Dim idx2 As Integer = decoded.LastIndexOf(HederAddCharacter)
        ' The payload lies between the first and the last marker, so a payload that itself
        ' contains the marker survives; with only one marker idx2 equals idx1 and "" is returned.
        If idx2 <= idx1 Then Return ""
        ' Example: "abc" + marker + "hi" + marker + padding gives idx1 = 3 and idx2 = 7, so
        ' Substring(5, 2) returns "hi"; an empty payload has adjacent markers and yields "".
        Return decoded.Substring(idx1 + HederAddCharacter.Length, idx2 - (idx1 + HederAddCharacter.Length))
    End Function

    ''' ------------------------------------------------------------
    ''' <summary>
    '''    鍵付き暗号化データーを解読
    ''' </summary>
    ''' <param name="text">変換対象文字列(Base64)</param>
    ''' <param name="key">鍵</param>
    ''' <param name="mode">0:固定、1:前データー連鎖</param>
    ''' <returns>解読した文字列</returns>
    ''' ------------------------------------------------------------
    Private Function Decrypt(ByVal text As String, ByRef key() As Byte, ByVal mode As Integer) As String

        Dim outBytes() As Byte
        Try
            ' Invalid Base64 throws here and lands in the Catch.
            Dim fBytes() As Byte = Convert.FromBase64String(text)

            outBytes = New Byte(fBytes.Length - 1) {}

            Dim p As Integer = 0
            Dim n As Integer = 0
            ' pc holds the previous ciphertext byte for mode 1 and starts at 0, as in Encrypt.
            Dim pc As Integer = 0

            For i As Integer = 0 To fBytes.Length - 1
                ' p walks the key cyclically: a 3-byte key is used at indices 0, 1, 2, 0, 1, ...
                If p >= key.Length Then p = 0
                Select Case mode
                    Case 0
                        ' Example: cipher byte 9 with key byte 200 gives -191; adding 65536 makes
                        ' it positive, and masking with &HFF gives 65, undoing (65 + 200) And &HFF
                        ' = 9.
                        n = CInt(fBytes(i)) - key(p)    '   （－ 鍵）　：　 固定
                        n = n + 65536 And &HFF    '   上位ビットは0 (Ubyteの代わり)
                        outBytes(i) = CByte(n)
                    Case 1
                        ' Subtracts the key byte, the previous cipher byte and a quarter of it;
                        ' e.g. cipher 178, key 20, previous cipher 75: 178 - 20 - 75 - 18 = 65.
                        n = CInt(fBytes(i)) - key(p) - pc - (pc >> 2)    '   （－ 前データー）　：　可変

                        n = n + 65536 And &HFF    '   上位ビットは0 (Ubyteの代わり)
                        outBytes(i) = CByte(n)
                        ' pc takes the ciphertext byte, which is what Encrypt kept in pc after
                        ' producing it, so both sides stay in step.
                        pc = fBytes(i)
                    Case Else
                        Exit Select
                End Select
                p += 1
            Next
            ' Bytes are read back as UTF-8, the encoding Encrypt used.
            Return System.Text.Encoding.UTF8.GetString(outBytes)

        Catch ex As System.Exception
            ' Failures are reported to the user and swallowed; callers only see "", which they
            ' cannot tell apart from an empty payload.
            System.Windows.Forms.MessageBox.Show(DecryptDefault(ErrorMessage) + vbCrLf + vbCrLf + vbCrLf + vbCrLf + ex.Message, "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Return ""
        End Try
    End Function

    ''' ------------------------------------------------------------
    ''' <summary>
    '''    鍵付でデーター暗号化(固定鍵)
    ''' </summary>
    ''' <param name="text">変換対象文字列</param>
    ''' <returns>Base64文字列</returns>
    ''' ------------------------------------------------------------
    Public Function EncryptDefault(ByVal text As String) As String
        ' Fixed mode: equal plaintext bytes at equal key positions always give equal ciphertext
        ' bytes.
        Return Encrypt(text, defaultKey, 0)
    End Function

    ''' ------------------------------------------------------------
    ''' <summary>
    '''    鍵付でデーター暗号化(前データー連鎖)
    ''' </summary>
    ''' <param name="text">変換対象文字列</param>
    ''' <returns>Base64文字列</returns>
    ''' ------------------------------------------------------------
    Public Function EncryptChained(ByVal text As String, Optional ByVal key As String = "") As String
        Dim keyBytes() As Byte

        If key.Trim() = "" Then
            keyBytes = chainKey
        Else
            keyBytes = System.Text.Encoding.GetEncoding(KeyCodePage).GetBytes(key)
        End If
        ' Each output byte feeds the next, so changing one plaintext byte changes every following
        ' ciphertext byte.
        Return Encrypt(text, keyBytes, 1)

    End Function

    ''' ------------------------------------------------------------
    ''' <summary>
    '''    Hedder付　暗号化データー作成
    ''' </summary>
    ''' <param name="text">変換対象文字列</param>
    ''' <returns>Base64文字列</returns>
    ''' ------------------------------------------------------------
    Public Function EncryptMarked(ByVal text As String, Optional ByVal key As String = "") As String
        Dim keyBytes() As Byte

        If key.Trim() = "" Then
            keyBytes = markKey
        Else
            keyBytes = System.Text.Encoding.GetEncoding(KeyCodePage).GetBytes(key)
        End If
        ' Wraps the text in random padding and markers, then applies chained encryption; see
        ' EncryptWithMarker.
        Return EncryptWithMarker(text, keyBytes)
    End Function

    ''' ------------------------------------------------------------
    ''' <summary>
    '''    挿入数字、文字列に対しhedderを加える(base64)
    ''' </summary>
    ''' <returns></returns>
    Private Function EncryptWithMarker(ByVal text As String, ByRef key() As Byte) As String

        ' RandomNumber(3, 8) gives a head of 3 to 8 characters.
        Dim head As String = RandomFill(3, 8)
        ' The tail is exactly 11 minus the head length, so the padding totals 11 characters; e.g.
        ' a 5-character head gets a 6-character tail.
        Dim tail As String = RandomFill(11 - head.Length, 11 - head.Length)
        ' Padding uses character codes 48 to 122, which include neither marker character, so the
        ' markers added here frame the payload. Because the head comes first and mode 1 chains,
        ' the same text encrypts differently on each call.
        Return Encrypt(head + HederAddCharacter + text + HederAddCharacter + tail, key, 1)
    End Function

    ''' ------------------------------------------------------------
    ''' <summary>
    '''    鍵付でデーター暗号化
    ''' </summary>
    ''' <param name="text">変換対象文字列</param>
    ''' <param name="key">鍵</param>
    ''' <param name="mode">0:固定、1:前データー連鎖</param>
    ''' <returns>Base64文字列</returns>
    ''' ------------------------------------------------------------
    Private Function Encrypt(ByVal text As String, ByRef key() As Byte, ByVal mode As Integer) As String
        Dim inBytes(), outBytes() As Byte
        Dim pc As Integer
        Dim p As Integer = 0
        Dim n As Integer = 0
        pc = 0
        ' Plaintext is UTF-8, so a non-ASCII character becomes several bytes, each encrypted
        ' separately, and the output length equals the UTF-8 byte count.
        inBytes = System.Text.Encoding.UTF8.GetBytes(text)
        outBytes = New Byte(inBytes.Length - 1) {}

        For i As Integer = 0 To inBytes.Length - 1
            If p >= key.Length Then p = 0
            Select Case mode
                Case 0
                    ' Example: plaintext byte 65 plus key byte 200 is 265, and And &HFF keeps 9;
                    ' And binds more loosely than +, so it applies to the whole sum.
                    n = CInt(inBytes(i)) + defaultKey(p) And &HFF    '   （＋ 鍵）　：　 固定
                    outBytes(i) = CByte(n)
                Case 1
                    ' Adds the key byte, the previous output byte pc and pc >> 2. Example: first
                    ' byte 65 with key 10 and pc 0 gives 75; the next byte 65 with key 20 gives 65
                    ' + 20 + 75 + 18 = 178.
                    n = CInt(inBytes(i)) + key(p) + pc + (pc >> 2) And &HFF    '   （＋ 前データー）　：　可変
                    outBytes(i) = CByte(n)
                    ' pc becomes this output byte, so the next byte depends on all earlier ones.
                    pc = n
                Case Else
                    Exit Select
            End Select
            p += 1
        Next
        ' Base64 keeps the binary output as plain text; a zero-length input gives "".
        Return System.Convert.ToBase64String(outBytes)
    End Function
    '======================================================================================
#End Region

#Region "乱数文字列"
    Private Function RandomFill(ByVal minLength As Integer, ByVal maxLength As Integer) As String
        Dim z As Integer = 0
        Dim ret As String = ""
        Dim j1 As Integer = RandomNumber(minLength, maxLength)    '   前回と同じ長さを避ける
        ' Only one redraw is made, so the same length can still repeat; when minLength equals
        ' maxLength the redraw always returns that length.
        If j1 = lastFillLength Then j1 = RandomNumber(minLength, maxLength)
        lastFillLength = j1
        For j As Integer = 1 To j1
            ' Codes 48 to 122 cover digits, upper- and lower-case letters and a few punctuation
            ' marks between them; Chr turns each into one character.
            z = RandomNumber(48, 122)
            ret += Chr(z)
        Next
        Return ret

    End Function

    Private Function RandomNumber(ByVal low As Integer, ByVal high As Integer) As Integer

        ' range counts the values from low to high inclusive; e.g. low 3 and high 8 give 6.
        Dim range As Integer = high - low + 1
        Dim result As Integer
        Dim bytes(3) As Byte ' 0～3
        Dim randomValue As Long
        Dim rng As New System.Security.Cryptography.RNGCryptoServiceProvider
        rng.GetBytes(bytes)
        rng.Dispose()
        randomValue = 0
        ' Joins the four random bytes big-endian into a value from 0 to 4294967295; the 256L makes
        ' the last step Long, so it cannot overflow Integer.
        randomValue = ((bytes(0) * 256 + bytes(1)) * 256 + bytes(2)) * 256L + bytes(3)
        If range < 0 Then range *= -1
        ' Mod range gives 0 to range - 1, and then low is added; e.g. a value of 1000 with range 6
        ' gives 4, returned as 7 for low 3.
        result = CInt(randomValue Mod range)
        Return result + low

    End Function
#End Region

#Region "変換"
    Private Function ComputeMd5(ByVal data() As Byte) As Byte()
        Dim hash() As Byte
        Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        ' Returns the 16-byte MD5 digest of data.
        hash = md5.ComputeHash(data)
        md5.Clear()
        Return hash
    End Function

    Private Function SplitToIntegers(ByVal text As String) As Integer()
        Dim values() As Integer
        Dim parts() As String = Split(text.Trim(), ",")
        values = New Integer(parts.Length - 1) {}
        For i As Integer = 0 To values.Length - 1
            ' Val reads the leading number of each part and gives 0 when there is none, so "12abc"
            ' becomes 12 and "x" becomes 0.
            values(i) = CInt(Val(parts(i)))
        Next
        Return values
    End Function

    Private Function SplitToBytes(ByVal text As String) As Byte()
        Dim values() As Byte
        Dim parts() As String = Split(text.Trim(), ",")
        values = New Byte(parts.Length - 1) {}
        For i As Integer = 0 To values.Length - 1
            ' And 255 keeps the low byte, so "300" becomes 44 and "-1" becomes 255 instead of
            ' raising an overflow.
            values(i) = CByte(CLng(Val(parts(i))) And 255L)
        Next
        Return values
    End Function

    ''' ------------------------------------------------------------
    ''' <summary>
    '''    16進文字列をbyte配列に変換
    ''' </summary>
    ''' ------------------------------------------------------------
    Public Function HexToBytes(ByVal text As String) As Byte()
        text = text.Trim()
        ' An odd length cannot be split into pairs; the user is told and Nothing is returned,
        ' which callers must check.
        If text.Length Mod 2 = 1 Then
            System.Windows.Forms.MessageBox.Show("文字数が偶数ではありません。" + vbCrLf + vbCrLf + "nothing を返します。", "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Return Nothing
        End If
        ' Each pair of hex digits makes one byte; e.g. "0A1f" gives {10, 31}, and an empty string
        ' gives an empty array.
        Dim bytes() As Byte = New Byte(text.Length \ 2 - 1) {}
        For i As Integer = 0 To text.Length \ 2 - 1
            ' Convert.ToInt32 with base 16 accepts either case and throws FormatException on a
            ' non-hex pair; nothing in this function catches it.
            bytes(i) = CByte(System.Convert.ToInt32(text.Substring(i * 2, 2), 16))
        Next
        Return bytes
    End Function
#End Region

#Region "テーブル変換 (UTF16対応)"
    ''' ------------------------------------------------------------
    ''' <summary>
    '''    変換テーブルを読み込む
    ''' </summary>
    ''' ------------------------------------------------------------
    Public Sub LoadTables()
        ' Each source is decrypted with the chained Marked cipher and TableKey, then parsed from
        ' hex. A failed decryption yields "" and so an empty table, which makes the table cipher
        ' throw on its first lookup.
        encodeTables(0) = HexToBytes(DecryptMarked(encodeTableSource0, TableKey))
        encodeTables(1) = HexToBytes(DecryptMarked(encodeTableSource1, TableKey))
        encodeTables(2) = HexToBytes(DecryptMarked(encodeTableSource2, TableKey))
        encodeTables(3) = HexToBytes(DecryptMarked(encodeTableSource3, TableKey))
        encodeTables(4) = HexToBytes(DecryptMarked(encodeTableSource4, TableKey))
        decodeTables(0) = HexToBytes(DecryptMarked(decodeTableSource0, TableKey))
        decodeTables(1) = HexToBytes(DecryptMarked(decodeTableSource1, TableKey))
        decodeTables(2) = HexToBytes(DecryptMarked(decodeTableSource2, TableKey))
        decodeTables(3) = HexToBytes(DecryptMarked(decodeTableSource3, TableKey))
        decodeTables(4) = HexToBytes(DecryptMarked(decodeTableSource4, TableKey))
    End Sub

    ''' ------------------------------------------------------------
    ''' <summary>
    '''    鍵付でデーター暗号化
    ''' </summary>
    ''' <param name="text">変換対象文字列</param>
    ''' <returns>Base64文字列</returns>
    ''' ------------------------------------------------------------
    Public Function EncryptTableText(ByVal text As String, Optional ByVal key As String = "") As String
        Dim keyBytes() As Byte

        ' Defaults to chainKey, like the chained byte cipher, but uses the table cipher and adds
        ' no markers.
        If key.Trim() = "" Then
            keyBytes = chainKey
        Else
            keyBytes = System.Text.Encoding.GetEncoding(KeyCodePage).GetBytes(key)
        End If
        Return EncryptTables(text, keyBytes)

    End Function
    ''' <summary>
    ''' Inverse of EncryptTableText; it must get the same key string.
    ''' </summary>
    Public Function DecryptTableText(ByVal text As String, Optional ByVal key As String = "") As String
        Dim keyBytes() As Byte

        If key.Trim() = "" Then
            keyBytes = chainKey
        Else
            keyBytes = System.Text.Encoding.GetEncoding(KeyCodePage).GetBytes(key)
        End If
        Return DecryptTables(text, keyBytes)
    End Function

    ''' ------------------------------------------------------------
    ''' <summary>
    '''    Hedder付　暗号化データー作成（標準使用）
    ''' </summary>
    ''' <param name="text">変換対象文字列</param>
    ''' <returns>Base64文字列</returns>
    ''' ------------------------------------------------------------
    Public Function EncryptMarkedTables(ByVal text As String, Optional ByVal key As String = "") As String

        Dim head, tail As String
        '   鍵設定
        Dim keyBytes() As Byte

        If key.Trim() = "" Then
            keyBytes = markKey
        Else
            keyBytes = System.Text.Encoding.GetEncoding(KeyCodePage).GetBytes(key)
        End If

        ' Head of 3 to 10 random characters; the tail brings the padding to 13 characters in all,
        ' e.g. head 4 and tail 9.
        head = RandomFill(3, 10)
        tail = RandomFill(13 - head.Length, 13 - head.Length)
        '   暗号化
        Return EncryptTables(head + HederAddCharacter + text + HederAddCharacter + tail, keyBytes)
    End Function
    ''' ------------------------------------------------------------
    ''' <summary>
    '''    Hedder付　暗号化データー解読（標準使用）
    ''' </summary>
    ''' <param name="text">変換対象文字列(Base64)</param>
    ''' <returns>解読した文字列</returns>
    ''' ------------------------------------------------------------
    Public Function DecryptMarkedTables(ByVal text As String, Optional ByVal key As String = "") As String

        ' Blank input returns "" before any decoding or key check.
        If text.Trim() = "" Then Return ""

        '   鍵設定
        Dim keyBytes() As Byte
        If key.Trim() = "" Then
            keyBytes = markKey
        Else
            keyBytes = System.Text.Encoding.GetEncoding(KeyCodePage).GetBytes(key)
        End If

        '   解読
        Dim decoded As String = DecryptTables(text, keyBytes)

        '   区切り文字列の開始と終了を検出し、間の文字列を返す
        Dim idx1 As Integer = decoded.IndexOf(HederAddCharacter)
        ' As in DecryptWithMarker, the payload is taken between the first and the last marker; ""
        ' comes back when the table decryption failed or found fewer than two markers.
        If idx1 < 0 Then Return ""
        Dim idx2 As Integer = decoded.LastIndexOf(HederAddCharacter)
        If idx2 <= idx1 Then Return ""
        Return decoded.Substring(idx1 + HederAddCharacter.Length, idx2 - (idx1 + HederAddCharacter.Length))
    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    '''     テーブル変換による暗号化(仮数計算による方法)
    ''' </summary>
    ''' <param name="text"></param>
    ''' <param name="key"></param>
    ''' <returns>Base64文字列</returns>
    ''' -------------------------------------------------------------------
    Public Function EncryptTables(ByVal text As String, ByVal key() As Byte) As String
        Dim idx1 As Integer = 0
        Dim n As Integer = 0

        '   暗号化・解読　時の初期化
        Dim c1 As Integer = Zc1
        Dim c2 As Integer = Zc2
        Dim c3 As Integer = Zc3
        Dim c4 As Integer = Zc4

        '   ５桁以上必要
        If key.Length < FrontCharactersAtMin + 2 Then
            ' Keys shorter than 5 bytes are refused with a message, and "" is returned.
            System.Windows.Forms.MessageBox.Show("パスワードの桁数が短すぎます。" + CStr(FrontCharactersAtMin + 2) + "桁以上。", "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Return ""
        End If

        ' The text becomes bytes in code page KeyCodePageB; each byte is then substituted and
        ' masked one at a time.
        Dim inBytes() As Byte = System.Text.Encoding.GetEncoding(KeyCodePageB).GetBytes(text)

        Dim outBytes() As Byte = New Byte(inBytes.Length - 1) {}
        idx1 = 0
        ' n starts at FrontCharactersAtMin while idx1 starts at 0, so the two indices walk the key
        ' out of step.
        n = FrontCharactersAtMin

        For p As Integer = 0 To inBytes.Length - 1
            If idx1 >= key.Length Then idx1 = 0
            ' n wraps once it reaches key.Length - FrontCharactersAtMin. With an 8-byte key it
            ' runs 3, 4, 0, 1, 2, 3, 4, 0, ...; with a 5-byte key it wraps at once and runs 0, 1,
            ' 0, 1, ...
            If n >= key.Length - FrontCharactersAtMin Then n = 0
            '   仮数
            c2 = key(n) + c2 + (c2 >> 1) + (c2 >> 7) And &HFFFFFFF '   上位４ビット位は0 (Uintの代わり)
            ' c2 Mod 5 chooses which of the five tables substitutes this byte, so the table
            ' changes along the message.
            Dim t As Byte = encodeTables(c2 Mod 5)(inBytes(p))   '   mod テーブル数
            ' c1 mixes the idx1-th key byte into the value that forms the byte mask.
            c1 = key(idx1) + c1 + (c1 >> 2) + (c1 >> 5) And &HFFFFFFF '   上位４ビット位は0 (Uintの代わり)
            ' Xor binds more loosely than And, and And more loosely than +, so this is t Xor ((c1
            ' + c3 + c4) And &HFF), which always fits in a byte.
            outBytes(p) = CByte(t Xor c1 + c3 + c4 And &HFF)
            ' c3 absorbs each ciphertext byte and c4 each plaintext byte, so every output byte
            ' depends on all earlier bytes; DecryptTables updates both from the same bytes in the
            ' same order.
            c3 = c3 + outBytes(p) + (outBytes(p) >> 3) And &HFFFFFFF
            c4 = c4 + inBytes(p) + (inBytes(p) >> 3) And &HFFFFFFF
            idx1 += 1
            n += 1

        Next
        '   byte配列はBase64の文字列に変換し返す
        Dim fu As String = System.Convert.ToBase64String(outBytes)

        Return fu

    End Function


    ''' --------------------------------------------------------------------
    ''' <summary>
    '''    テーブル変換による暗号化データーの解読(仮数計算による方法)
    ''' </summary>
    ''' <param name="text">変換対象文字列(Base64)</param>
    ''' <param name="key"></param>
    ''' <returns>解読した文字列</returns>
    ''' ------------------------------------------------------------
    Public Function DecryptTables(ByVal text As String, ByVal key() As Byte) As String
        Dim idx1 As Integer = 0
        Dim n As Integer = 0

        '   暗号化・解読　時の初期化
        Dim c1 As Integer = Zc1
        Dim c2 As Integer = Zc2
        Dim c3 As Integer = Zc3
        Dim c4 As Integer = Zc4

        '   ５桁以上必要
        If key.Length < FrontCharactersAtMin + 2 Then
            System.Windows.Forms.MessageBox.Show("パスワードの桁数が短すぎます。" + CStr(FrontCharactersAtMin + 2) + "桁以上。", "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Return ""
        End If

        Try
            ' Invalid Base64 throws here; the Catch reports it.
            Dim fBytes() As Byte = Convert.FromBase64String(text)
            Dim outBytes() As Byte = New Byte(fBytes.Length - 1) {}
            idx1 = 0
            n = FrontCharactersAtMin
            For p As Integer = 0 To fBytes.Length - 1
                If idx1 >= key.Length Then idx1 = 0
                If n >= key.Length - FrontCharactersAtMin Then n = 0
                '   仮数
                c1 = key(idx1) + c1 + (c1 >> 2) + (c1 >> 5) And &HFFFFFFF '   上位４ビット位は0 (Uintの代わり)
                ' Removes the mask EncryptTables applied, since x Xor m Xor m = x; c3 and c4 still
                ' hold the values they had when this byte was encrypted.
                Dim t As Integer = fBytes(p) Xor c1 + c3 + c4 And &HFF
                c2 = key(n) + c2 + (c2 >> 1) + (c2 >> 7) And &HFFFFFFF '   上位４ビット位は0 (Uintの代わり)
                ' decodeTables(k) maps the substituted byte back; t is below 256, so it stays
                ' inside a 256-entry table.
                outBytes(p) = decodeTables(c2 Mod 5)(t)   '   mod テーブル数
                ' c3 takes the ciphertext byte and c4 the recovered plaintext byte, matching what
                ' EncryptTables fed them.
                c3 = c3 + fBytes(p) + (fBytes(p) >> 3) And &HFFFFFFF
                c4 = c4 + outBytes(p) + (outBytes(p) >> 3) And &HFFFFFFF
                idx1 += 1
                n += 1
            Next

            ' Bytes are read back with the code page used for encryption.
            Dim result As String = System.Text.Encoding.GetEncoding(KeyCodePageB).GetString(outBytes)
            Return result

        Catch ex As System.Exception
            ' Errors such as bad Base64 or tables not yet loaded are reported with the decoded
            ' TableErrorMessage plus the exception text, and "" is returned.
            System.Windows.Forms.MessageBox.Show(DecryptDefault(TableErrorMessage) + vbCrLf + vbCrLf + vbCrLf + vbCrLf + ex.Message, "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Return ""
        End Try

    End Function

#End Region

End Module
