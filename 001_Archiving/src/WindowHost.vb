''' <summary>
''' 進捗ウィンドウ (BatchProgressForm) の表示と終了。
''' 圧縮・解凍の間だけ表示し、その FileCountBar を処理側へ渡す。
''' </summary>
Public Module WindowHost

    ''' <summary>表示中の進捗ウィンドウ（表示していない時は Nothing）</summary>
    Public MainWindow As BatchProgressForm

    ''' <summary>進捗ウィンドウを表示する (Progress Start)。モードレスで表示し、砂時計カーソルにする。</summary>
    Public Sub ShowMainWindow()
        CloseMainWindow()
        MainWindow = New BatchProgressForm
        MainWindow.Show()
        Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor
    End Sub

    ''' <summary>進捗ウィンドウを閉じてカーソルを戻す (CursorNon)</summary>
    Public Sub CloseMainWindow()
        If MainWindow IsNot Nothing Then
            MainWindow.Close()
            MainWindow.Dispose()
            MainWindow = Nothing
        End If
        Cursor.Current = Cursors.Default
    End Sub

End Module
