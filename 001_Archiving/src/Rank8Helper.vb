'-------------------------------------------------------
'/// <remarks>
'/// Rank8 パラメータの読み込み
'/// </remarks>
'-------------------------------------------------------
Module Rank8Helper

    Private clsFunc As New AppUtilities

    Public Function AlwaysZero(ByVal compFileBuf As Integer) As Integer

        Return 0

    End Function


    Public Function ReadRank8Parameters() As Integer()

        Dim _ret() As Integer
        Dim lsx_msg As String = ""
        Dim Rank8b As String
        Dim Rank8a As String = ""

        ' Slot 1 of the serial number holds the parameter list. A blank value, like every failed
        ' check below, shows a box and returns Nothing.
        Rank8b = LicenseStore.GetSerialNumber(1).Trim

        If Rank8b = "" Then
            MessageBox.Show("Rank8 パラメータ生成エラー" & vbCrLf & vbCrLf &
                            "有効なパラメータがセットされていない。", "",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return Nothing

        End If

        _ret = clsFunc.SplitToIntArray(Rank8b)

        ' At least five integers are required; there is no explicit upper limit on the count.
        If _ret.Length < 5 Then

            MessageBox.Show("Rank8 パラメータ生成エラー" & vbCrLf & vbCrLf &
                            "パラメータの項目数が少ない。" & vbCrLf & vbCrLf &
                            "項目数=" & _ret.Length, "",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return Nothing

        End If


        For _i1 As Integer = 0 To _ret.Length - 1
            If _ret(_i1) < 1 Or _ret(_i1) > 31 Then

                MessageBox.Show("Rank8 パラメータ生成エラー" & vbCrLf & vbCrLf &
                                "パラメータの値の範囲が、1～31 の範囲にない。" & vbCrLf & vbCrLf &
                                "", "",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

                Return Nothing

            End If
        Next

        ' Values must lie in 1–31 and rise strictly, so at most 31 can pass. For example, 2, 5, 9,
        ' 17, 30 is accepted, while 2, 5, 5, 17, 30 fails this order check.
        For _i1 As Integer = 0 To _ret.Length - 2
            If _ret(_i1) >= _ret(_i1 + 1) Then

                MessageBox.Show("Rank8 パラメータ生成エラー" & vbCrLf & vbCrLf &
                                "パラメータの前後の大きさが順番になっていない。" & vbCrLf & vbCrLf &
                                "", "",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

                Return Nothing

            End If
        Next

        Return _ret

    End Function


    Public Function ReadSizeLimit() As Integer


        Dim li_num As Integer
        Dim lsx_fsize As String

        ' Slot 2 holds the limit, and Val reads its leading number (0 for non-numeric text). Only
        ' values strictly between 1024 and 4194304 are returned: 2048 is kept, while 1024 or text
        ' giving 0 yields -1.
        lsx_fsize = LicenseStore.GetSerialNumber(2).Trim

        If lsx_fsize = "" Then
            Return -1
        End If

        li_num = CInt(Val(lsx_fsize))

        If li_num > (1 * 1024) And li_num < (4 * 1024 * 1024) Then
            Return li_num
        Else
            Return -1
        End If

    End Function


End Module
