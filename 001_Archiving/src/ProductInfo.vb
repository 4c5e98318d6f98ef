''' <summary>
''' このクラス内で定義できる定数
''' </summary>
Public Module ProductInfo

    'リソースファイル（Resources.resx）で持つ文字列要素との整合性に注意すること
    Public Const ProductVersion As String = "3.0.0.1"
    ''' <summary>
    ''' Build stamp held as an eight-digit integer in year, month, day order.
    ''' </summary>
    Public Const BuildDate As Integer = 20150811
    Private Const CodePrefix As String = "F2^000^"

    '個別で持たせる定数は現在の所　無し

    '各FormのプロパティサンプルID   　共通
    Public Const CodeKey As String = "Fcode"
    '各FormのプロパティサンプルVersion　共通
    Public Const DefaultTimeout As Integer = 30

    'クリアする為のコード
    Private Const ClearCodeA As Integer = -1
    ''' <summary>
    ''' Shares the value -1 with ClearCodeA.
    ''' </summary>
    Private Const ClearCodeB As Integer = -1

    Private Const SecretBlockA As String = "62RAlZf2Fms="
    Public Const FormatVersion As Integer = 3
    Public Const ReleaseChannel As Integer = 1
    ''' <summary>
    ''' Carries the same digit as ReleaseChannel, but as a string.
    ''' </summary>
    Public Const ReleaseTag As String = "1"

    Public Const SecretBlockB As String = "jIh/7U3DiPeqDXpXlAbM7TiMJ9G="
    Public Const SecretBlockC As String = "tJFjT19kR7mQJG5X/2CMfm4DhbeqwXC="

End Module
