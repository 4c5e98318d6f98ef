Partial Public Class SystemClock

    ''' <summary>
    ''' ネットワークの時刻を取得する。取得先はヘルプの Web サーバー(設定の HelpUrl)で、
    ''' その応答の Date ヘッダー(GMT)を PC の時刻に直して返す。
    ''' </summary>
    ''' <param name="reflect">PC の時計へ反映するならば true</param>
    ''' <param name="detail">エラー内容(正常時は "")</param>
    ''' <returns>失敗時は EpochDateText の日付</returns>
    Private Function GetNetworkTime(ByVal reflect As Boolean, ByRef detail As Object) As DateTime

        Dim res As System.Net.WebResponse = Nothing
        Dim value As DateTime

        Try
            Dim req As System.Net.WebRequest = System.Net.WebRequest.Create(AppSettings.ActiveOptions.HelpUrl.Trim)
            req.Method = "HEAD"
            req.Timeout = 5000
            Try
                res = req.GetResponse()
            Catch wex As System.Net.WebException When wex.Response IsNot Nothing
                ' 404 などの応答にも Date ヘッダーは付いている
                res = wex.Response
            End Try

            value = DateTimeOffset.Parse(res.Headers("Date"), Globalization.CultureInfo.InvariantCulture).LocalDateTime
            If reflect Then
                SetTime(value)
            End If
            detail = ""
            Return value

        Catch ex As Exception
            detail = ex.Message
            Return DateTime.Parse(EpochDateText)
        Finally
            If res IsNot Nothing Then res.Close()
        End Try

    End Function

End Class
