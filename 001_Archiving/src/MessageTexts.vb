''' <summary>
''' メッセージ文言(読み出す箇所が無いため、内容は持たない)
''' </summary>
Public Module MessageTexts
    ''' <summary>ファイル処理前のメッセージ文言読込</summary>
    Public Sub Load()
    End Sub

    ''' <summary>２重暗号化の前処理</summary>
    Public Sub PrepareDoubleCipher()
    End Sub
End Module
