' Obtains a date and time with up to ten attempts and can write a time into the Windows local
' clock. GetTimeWithRetry treats the epoch date parsed from EpochDateText as a failed reading and
' retries; SetTime copies a DateTime field by field into the SystemTime layout that the imported
' kernel32 SetLocalTime takes.
Partial Public Class SystemClock


    ''' <summary>
    ''' 正常取得時の文字列
    ''' </summary>
    Public Const EpochDateText As String = "1970/01/01"


    'キャスト
    Public Structure SystemTime
        Public Year As Short 'WORD
        Public Month As Short 'WORD
        Public DayOfWeek As Short 'WORD
        Public Day As Short 'WORD
        Public Hour As Short 'WORD
        Public Minute As Short 'WORD
        Public Second As Short 'WORD
        Public Milliseconds As Short 'WORD
    End Structure

    <Runtime.InteropServices.DllImport("kernel32.dll")> _
    Public Shared Function SetLocalTime(ByRef lpSystemTime As SystemTime) As Boolean
    End Function

    ''' <summary>
    ''' 繰り返し実行処理で時刻を取得する
    ''' </summary>
    ''' <param name="reflect">駐在反映ならばtrue</param>
    Public Function GetTimeWithRetry(Optional reflect As Boolean = False, Optional ByRef detail As Object = "") As DateTime

        ' retry runs from 0 to 9, so GetNetworkTime is called at most ten times, with a DoEvents
        ' pump and a 100 ms sleep after each failure; after the last one the epoch value is
        ' returned.
        Dim retry = 0
        Do
            Dim result As DateTime

            result = GetNetworkTime(reflect, detail)

            ' The empty Then branch makes the epoch value mean failure; any other time is returned
            ' at once.
            If result = DateTime.Parse(EpochDateText) Then
            Else
                Return result
            End If

            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(100)

            retry += 1
        Loop While retry <= 9

        Return DateTime.Parse(EpochDateText)

    End Function


    Private Sub SetTime(value As DateTime)

        Dim st As SystemTime

        ' DayOfWeek stays 0; SetLocalTime ignores that field.
        st = New SystemTime

        st.Year = value.Year
        st.Month = value.Month
        st.Day = value.Day
        st.Hour = value.Hour
        st.Minute = value.Minute
        st.Second = value.Second
        st.Milliseconds = value.Millisecond

        SetLocalTime(st)

    End Sub

End Class
