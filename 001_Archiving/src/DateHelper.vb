''' <summary>
''' 日付・フラグの変換
''' </summary>
Public Module DateHelper
    ''' <summary>1 → True、それ以外 → False</summary>
    Public Function ConvertFlag(ByVal flag As Integer) As Boolean
        Return flag = 1
    End Function

    ''' <summary>True → 1、False → 0</summary>
    Public Function ConvertFlag(ByVal flag As Boolean) As Integer
        Return If(flag, 1, 0)
    End Function

    ''' <summary>日時のタイムスタンプ(UNIX 秒、AppUtilities.ToUnixSeconds と同じ)</summary>
    Public Function ToStamp(ByVal value As DateTime) As Long
        Return New AppUtilities().ToUnixSeconds(value)
    End Function
End Module
