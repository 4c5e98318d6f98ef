Partial Module PasswordFileTransfer
    ''' <summary>
    ''' 復号した作業ファイル(平文)を削除する。エラーは無視する。
    ''' </summary>
    Private Sub DeleteWorkFile(ByVal path As String)
        Try
            System.IO.File.Delete(path)
        Catch ex As Exception
        End Try
    End Sub
End Module
