''' <summary>
''' Applies a program update from a zip archive whose file name starts with UpdateFilePrefix,
''' returning 1 on success and -1 on any failure. It checks that the startup folder is writable,
''' reads the archive's entry list, and uses only the first entry's name. That name must resolve
''' inside both the output and startup folders before the entry is extracted to the output folder.
''' Backups of the installed file are then rotated, and the extracted file is copied over it.
''' </summary>
Module UpdateHelper

    Public Const UpdateFilePrefix As String = "RallaliaUp_"
    Private Const ZipPassword As String = "YOUR_ZIP_PASSWORD"
    Private utilities As New AppUtilities()
    Private files As New FileManager()

    Public Function ApplyUpdate(ByVal as1 As String) As Integer

        Dim hd As New ZipArchiver

        Dim rCopy As Integer = 0

        ' Any nonzero result from the writability test aborts before the archive is opened.
        rCopy = files.TestFolderWritable(Application.StartupPath)
        If rCopy <> 0 Then
            Call MessageBox.Show("<< アップデートエラー >>" & vbCrLf & vbCrLf _
                        & "更新先フォルダに書込み権限がない為、" & vbCrLf _
                        & "更新できません。" & vbCrLf & vbCrLf _
                        & "別途、Administrator 等システム管理者権限で、" & vbCrLf _
                        & "ログインし直してから、この作業を行って下さい。" & vbCrLf & vbCrLf _
                          & "コピー先= " & Application.StartupPath _
                         , "" _
                         , MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return (-1)
        End If

        Dim vPath As String
        Dim vtPath As String
        Dim vDirPath As String = System.IO.Path.GetDirectoryName(as1)
        Dim vName As String = System.IO.Path.GetFileNameWithoutExtension(as1)
        Dim vExt As String = System.IO.Path.GetExtension(as1)
        ' IndexOf must be exactly 0, so the prefix has to begin the name. "RallaliaUp_v2" passes,
        ' but "xRallaliaUp_v2" does not. This rejection shows no message.
        If vName.IndexOf(UpdateFilePrefix) <> 0 Then
            Return (-1)
        End If
        If System.IO.File.Exists(as1) = False Then
            Call MessageBox.Show("<< アップデートエラー >>" & vbCrLf & vbCrLf _
                              & "アップデートファイルが存在しません。" & vbCrLf & vbCrLf _
                              & "ファイル= " & as1 _
                               , "" _
                              , MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return (-1)
        End If

        Dim aFileList() As String = New String() {}
        Dim aList() As ZipArchiver.EntryInfo = New ZipArchiver.EntryInfo() {}

        Dim r As Integer

        ' From here on, every exit path calls ReleaseControls on the archiver.
        r = hd.ReadEntryList(as1, aFileList, aList, Nothing, "", False)

        If r < 0 Then
            Call MessageBox.Show("＜＜ エラー ＞＞" & vbCrLf _
                              & "圧縮ファイル内、ファイルリスト取得失敗。" & vbCrLf & vbCrLf _
                              & "注）Zipファイルが壊れている可能性があります。" & vbCrLf & vbCrLf _
                              & "" _
                              , "" _
                              , MessageBoxButtons.OK, MessageBoxIcon.Error)
            hd.ReleaseControls(False)
            Return (-1)
        End If

        If aList.Length < 1 Then
            Call MessageBox.Show("<< アップデートエラー >>" & vbCrLf & vbCrLf _
                              & "圧縮ファイルの中にファイルが存在しない。" & vbCrLf & vbCrLf _
                              & "ファイル=" & as1 _
                               , "" _
                              , MessageBoxButtons.OK, MessageBoxIcon.Error)
            hd.ReleaseControls(False)
            Return (-1)
        End If


        ' Only the first entry's name is used. Both paths are checked so that a name containing
        ' ".." or a rooted path cannot escape either folder.
        vtPath = AppStartup.OutputDirectory & "\" & aList(0).FileName
        vPath = Application.StartupPath & "\" & aList(0).FileName
        If Not IsInsideFolder(AppStartup.OutputDirectory, vtPath) _
            OrElse Not IsInsideFolder(Application.StartupPath, vPath) Then
            Call MessageBox.Show("<< アップデートエラー >>" & vbCrLf & vbCrLf _
                              & "圧縮ファイル内のファイル名が不正です。" & vbCrLf & vbCrLf _
                              & "ファイル=" & as1 _
                               , "" _
                              , MessageBoxButtons.OK, MessageBoxIcon.Error)
            hd.ReleaseControls(False)
            Return (-1)
        End If
        r = hd.ExtractArchive(as1, vtPath, ZipPassword, False, False, Nothing, Nothing, True)
        ' Controls are released before the result is checked, so the error branch below does not
        ' release them again.
        hd.ReleaseControls(False)
        ' Zero counts as a failure here, as well as negative results.
        If r <= 0 Then
            Call MessageBox.Show("<< アップデートエラー >>" & vbCrLf & vbCrLf _
                              & "解凍失敗。" & vbCrLf & vbCrLf _
                              & "ファイル= " & as1 _
                              , "" _
                              , MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return (-1)
        End If

        ' Backups of the installed file are rotated before copying, keeping at most 3.
        files.RotateBackupsUnchecked(vPath, 3)

        Try
            ' File.Copy without the overwrite flag throws if a file still exists at vPath. That
            ' case ends up in the error branch below.
            System.IO.File.Copy(vtPath, vPath)

        Catch ex As Exception
            Call MessageBox.Show("<< アップデートエラー >>" & vbCrLf & vbCrLf _
                              & "ファイルのコピー失敗。" & vbCrLf & vbCrLf _
                              & "ファイル= " & vPath & vbCrLf & ex.Message _
                              , "" _
                              , MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return (-1)
        End Try

        Return (1)
    End Function

    Private Function IsInsideFolder(ByVal baseDir As String, ByVal target As String) As Boolean
        Try
            ' Appending "\" makes the root end in a separator, so "C:\App" does not match a target
            ' such as "C:\AppX\a.exe".
            Dim root As String = System.IO.Path.GetFullPath(baseDir & "\")
            Dim full As String = System.IO.Path.GetFullPath(target)
            ' The length test rejects the root folder itself. For root "C:\App\", the target
            ' "C:\App\..\a.exe" resolves to "C:\a.exe" and fails the prefix test.
            Return full.Length > root.Length AndAlso full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            ' If GetFullPath throws, for example on invalid characters, the path is treated as
            ' outside the folder.
            Return False
        End Try
    End Function

End Module
