'-------------------------------------------------------
'/// <remarks>
'/// 復号結果情報クラス
'/// </remarks>
'-------------------------------------------------------
Module Logs

    ''' <summary>
    ''' Logger is a value type, so an assignment such as Retb = cls_return copies all of its fields.
    ''' That is why every method shown here takes it ByRef when the caller's instance must change.
    ''' </summary>
    Public Structure Logger

        '/// <summary>強制標準設定時にエラー発生で、次のパスワードへ進める時にエラーを表示するしないの制御</summary>
        Public IsEnabled As Boolean

        '/// <summary>警告件数</summary>
        Public NoticeCount As Integer
        '/// <summary>エラー件数</summary>
        Public ErrorCount As Integer

        '/// <summary>警告、エラーメッセージ一覧</summary>
        Public LogText As String

        '/// <summary>警告、エラーログファイル</summary>
        Public LogPath As String

        '-------------------------------------------------------------
        '// ---------------------------------
        '/// <summary>初期化処理</summary>
        '/// <param name="isfm">エラーが発生しても、次の設定へ進めるかを表わすフラグ</param>
        '// ---------------------------------
        Public Sub Start(Optional ByVal isfm As Boolean = True, Optional ByVal log_file As String = "")
            ' An empty log_file keeps file output off, while isfm True still lets ShowError
            ' collect messages in LogText.
            IsEnabled = isfm
            NoticeCount = 0
            ErrorCount = 0
            LogText = ""
            LogPath = log_file
        End Sub

        '-------------------------------------------------------------
        '// ---------------------------------
        '/// <summary>エラー発生時に呼び出す処理</summary>
        '/// <param name="msg">表示するメッセージ</param>
        '// ---------------------------------
        Public Sub ShowError(ByVal msg As String)
            ' Only ShowError adds to LogText. ShowWarning and LogNotice touch only the log file
            ' and NoticeCount.
            If IsEnabled Then
                LogText &= msg & vbCrLf
            End If

            If IsEnabled = True And LogPath.Trim <> "" Then
                With Me
                    ' Line breaks become spaces and a timestamp is appended, so each error takes
                    ' one line in the file. The trailing vbCrLf stops WriteLog from adding
                    ' another.
                    .WriteLog("★ " & msg.Replace(vbCrLf, " ") & " " & DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & vbCrLf)
                End With
            End If


            ' The box appears whatever IsEnabled is, so even a collecting logger stops the user at
            ' each error.
            MessageBox.Show(msg, "",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

            ErrorCount += 1

        End Sub

        '-------------------------------------------------------------
        '// ---------------------------------
        '/// <summary>警告発生時に呼び出す処理</summary>
        '/// <param name="msg">表示するメッセージ</param>
        '// ---------------------------------
        Public Sub ShowWarning(ByVal msg As String)

            If IsEnabled = True And LogPath.Trim <> "" Then
                With Me
                    .WriteLog("☆ " & msg.Replace(vbCrLf, " ") & " " & DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & vbCrLf)
                End With
            End If

            NoticeCount += 1

            MessageBox.Show(msg, "",
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Sub

        '-------------------------------------------------------------
        '// ---------------------------------
        '/// <summary>警告発生時に呼び出す処理</summary>
        '/// <param name="msg">表示するメッセージ</param>
        '// ---------------------------------
        Public Sub LogNotice(ByVal msg As String)

            ' This is the same as ShowWarning but without a message box, so the notice is only
            ' counted and, when enabled, written to the file.
            If IsEnabled = True And LogPath.Trim <> "" Then
                With Me
                    .WriteLog("☆ " & msg.Replace(vbCrLf, " ") & " " & DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & vbCrLf)
                End With
            End If

            NoticeCount += 1


        End Sub

        '-------------------------------------------------------------
        '// ---------------------------------
        '/// <summary>ログ情報を書き込む処理</summary>
        '/// <param name="msg">表示するメッセージ</param>
        '// ---------------------------------
        Public Sub WriteLog(ByVal msg As String, Optional ByVal isCR As Boolean = True)

            If IsEnabled = True And LogPath.Trim <> "" Then
                ' Any failure while writing, such as a path or encoding error, is caught and
                ' dropped, so writing the log does not interrupt the calling operation.
                Try
                    ' A vbCrLf is appended unless the text already ends with one, e.g. "done"
                    ' becomes "done" plus vbCrLf. Strings of 0 or 1 characters are written
                    ' unchanged.
                    If msg.Length > 1 Then
                        If msg.Substring(msg.Length - 2, 2) <> vbCrLf Then
                            msg = msg & vbCrLf
                        End If
                    End If
                    ' isCR is passed as StreamWriter's append flag: True, the default, appends and
                    ' False overwrites the file. The text is encoded as Shift_JIS.
                    Using sw As IO.StreamWriter =
                        New System.IO.StreamWriter(LogPath, isCR, System.Text.Encoding.GetEncoding("shift_jis"))

                        sw.Write(msg)
                        sw.Close()
                    End Using
                Catch ex As Exception

                End Try

            End If
        End Sub


    End Structure


End Module
