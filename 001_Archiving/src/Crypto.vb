'-------------------------------------------------------
'/// <remarks>
'/// 暗号、復号の関数
'/// </remarks>
'-------------------------------------------------------
Module Crypto

    Dim clsFunc As New AppUtilities
    Dim cls_bq As New FileManager


    '-------------------------------------------------------------
    '/// <remarks>
    '/// 圧縮する処理
    '/// </remarks>
    '-------------------------------------------------------------
    Public Function Encrypt(ByVal enmode As AppSettings.CodeEntry, ByRef fnms() As String, ByVal outF As String, Fcode_pass As String, Optional ByRef Retb As Logger = Nothing, Optional ByVal isCreateDirF As Boolean = True) As Integer

        Dim lsx_dm As Integer = 0
        Dim pos As Integer

        ' When isCreateDirF is False, outF is created exactly as given, with no writability test
        ' and no fallback. Otherwise outF is checked first and may be swapped for a configured
        ' folder before it is created.
        If isCreateDirF = False Then
            IO.Directory.CreateDirectory(outF)
        Else
            ' A non-blank outF is kept only if TestFolderWritable returns 0. Any other result
            ' switches to CompressFolderPath, or to AppStartup.OutputDirectory when that setting
            ' is blank. The replacement folder is not tested again.
            If outF.Trim <> "" Then
                lsx_dm = cls_bq.TestFolderWritable(outF)
                If lsx_dm <> 0 Then
                    If AppSettings.ActiveOptions.CompressFolderPath <> "" Then
                        outF = AppSettings.ActiveOptions.CompressFolderPath
                    Else
                        outF = AppStartup.OutputDirectory
                    End If
                End If
            Else
                ' A blank outF goes straight to the same fallback order (compress folder, then
                ' startup output folder) without a writability test.
                If AppSettings.ActiveOptions.CompressFolderPath <> "" Then
                    outF = AppSettings.ActiveOptions.CompressFolderPath
                Else
                    outF = AppStartup.OutputDirectory
                End If
            End If

            ' Directory.CreateDirectory does nothing when the folder already exists, so reaching
            ' this line with an existing folder is not an error.
            IO.Directory.CreateDirectory(outF)
        End If

        ArchiveApi.RefreshEntropy()
        Rank8Helper.AlwaysZero(3)

        ' The format comes from the compression mode, not from the output name. Only a result of 1
        ' from IsUseZipFrameMode selects Zip; every other value falls through to Fx.
        Select Case AppSettings.IsUseZipFrameMode(enmode.CmpMode)
            Case 1  '// Zip形式
                ' The main window stays open while the archiver runs and is closed afterwards. The
                ' archiver's result goes back unchanged: a positive count, -1, or the 7 that
                ' EncryptFx returns on a failed license check.
                WindowHost.ShowMainWindow()
                ' With BatProcessMode 0 no controls are passed. In batch mode the main window's
                ' FileCountBar becomes EncryptZip's prgr_bar, its seventh argument.
                If AppSettings.ActiveOptions.BatProcessMode = 0 Then
                    pos = EncryptZip(enmode, fnms, outF, Fcode_pass, Retb, Nothing, Nothing, Nothing)
                Else
                    pos = EncryptZip(enmode, fnms, outF, Fcode_pass, Retb, Nothing,
                                     WindowHost.MainWindow.FileCountBar, Nothing)
                End If
                WindowHost.CloseMainWindow()
                Return pos
            Case Else  '// Fx
                WindowHost.ShowMainWindow()
                ' For Fx the batch FileCountBar is the eighth argument, so it lands in EncryptFx's
                ' prgr_bar2 parameter rather than prgr_bar.
                If AppSettings.ActiveOptions.BatProcessMode = 0 Then
                    pos = EncryptFx(enmode, fnms, outF, Fcode_pass, Retb, Nothing, Nothing, Nothing, Nothing)
                Else
                    pos = EncryptFx(enmode, fnms, outF, Fcode_pass, Retb, Nothing,
                                    Nothing, WindowHost.MainWindow.FileCountBar, Nothing)
                End If
                WindowHost.CloseMainWindow()
                Return pos
        End Select

    End Function

    '-------------------------------------------------------------
    '/// <remarks>
    '/// 復号する処理
    '/// </remarks>
    '-------------------------------------------------------------
    Public Function Decrypt(ByVal enmode As AppSettings.CodeEntry, ByRef fnmb As String, ByVal outb As String, Optional ByRef Retb As Logger = Nothing, Optional outF As Boolean = True) As Integer

        Dim pos As Integer
        Dim lsx_out As String = ""
        Dim lsx_dm As Integer = 0

        pos = 0

        ' When outF is False, outb is used verbatim and created, skipping both the fallback choice
        ' and the writability test.
        If outF = False Then
            lsx_out = outb
            IO.Directory.CreateDirectory(lsx_out)
        Else

            ' The target is outb if non-blank, else DeCompressFolderPath, else the archive's own
            ' folder. For example, fnmb "D:\in\a.Zip" with blank outb and a blank setting gives
            ' "D:\in".
            If outb.Trim <> "" Then
                lsx_out = outb
            Else
                If AppSettings.ActiveOptions.DeCompressFolderPath = "" Then
                    lsx_out = IO.Path.GetDirectoryName(fnmb)
                Else
                    lsx_out = AppSettings.ActiveOptions.DeCompressFolderPath
                End If
            End If

            ' Whichever folder was chosen is tested once. Any non-zero result replaces it with
            ' AppStartup.OutputDirectory, which is not tested.
            lsx_dm = cls_bq.TestFolderWritable(lsx_out)
            If lsx_dm <> 0 Then
                lsx_out = AppStartup.OutputDirectory
            End If
            IO.Directory.CreateDirectory(lsx_out)
        End If

        ' Unlike Encrypt, the format is decided by the archive's extension: 1 is Zip, 2 is Fx, and
        ' anything else is rejected.
        Select Case AppSettings.GetArchiveTypeFromExtension(fnmb)
            Case 1  '// Zip形式

                WindowHost.ShowMainWindow()
                ' In batch mode FileCountBar is passed as prgr_bar, the sixth argument, for both
                ' DecryptZip and DecryptFx.
                If AppSettings.ActiveOptions.BatProcessMode = 0 Then
                    pos = DecryptZip(enmode, fnmb, lsx_out, Retb, Nothing, Nothing, Nothing)
                Else
                    pos = DecryptZip(enmode, fnmb, lsx_out, Retb, Nothing,
                                     WindowHost.MainWindow.FileCountBar, Nothing)
                End If
                WindowHost.CloseMainWindow()

                Return pos
            Case 2  '// Fx形式
                WindowHost.ShowMainWindow()
                If AppSettings.ActiveOptions.BatProcessMode = 0 Then
                    pos = DecryptFx(enmode, fnmb, lsx_out, Retb, Nothing, Nothing, Nothing, Nothing)
                Else
                    pos = DecryptFx(enmode, fnmb, lsx_out, Retb,
                                    Nothing, Nothing, WindowHost.MainWindow.FileCountBar, Nothing)
                End If
                WindowHost.CloseMainWindow()

                Return pos

            Case Else
                ' An unrecognised extension only shows this error box. No extraction is attempted
                ' and control falls to the final Return.
                MessageBox.Show("圧縮ファイルでは、ありません。" & vbCrLf & vbCrLf &
                                "拡張子が不適切です。" & vbCrLf & vbCrLf &
                                "File= " & fnmb & vbCrLf, "",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Select

        ' Only the Case Else path reaches this line, so 0 means "extension not recognised",
        ' distinct from the -1 of a failed decryption.
        Return 0


    End Function

    '-------------------------------------------------------------
    '/// <remarks>
    '/// 圧縮する処理（Zip形式）
    '/// </remarks>
    '-------------------------------------------------------------
    Public Function EncryptZip(ByRef enmode As AppSettings.CodeEntry, ByVal fnms() As String, ByVal outF As String, Fcode_pass As String, Optional ByRef Retb As Logger = Nothing,
                        Optional ByRef prgr As Label = Nothing,
                        Optional ByRef prgr_bar As System.Windows.Forms.ProgressBar = Nothing,
                        Optional ByRef prgr_bar2 As System.Windows.Forms.ProgressBar = Nothing) As Integer

        '-----------------------------------------------------
        '// Zipデータバッファクラス
        Dim obj_z7 As ZipArchiver

        Dim ipas_1, ipas_2 As Integer
        ipas_1 = 0

        obj_z7 = Nothing
        ipas_2 = 0

        '*************
        clsFunc.SetLabelText("暗号化開始 " & DateTime.Now.ToString("HH:mm:ss"), prgr)

        ' DoEvents lets the start label and progress bars repaint before the blocking compression
        ' call.
        Application.DoEvents()


        If prgr_bar Is Nothing = False Then
            prgr_bar.Visible = True
        End If

        If prgr_bar2 Is Nothing = False Then
            prgr_bar2.Visible = True
        End If

        ' The archiver keeps references to the two bars until ReleaseControls(False), which is
        ' called on both the success and the failure exit.
        obj_z7 = New ZipArchiver(prgr_bar, prgr_bar2, Nothing, Nothing, Nothing)

        Dim swm As Stopwatch = Stopwatch.StartNew()
        Dim lsx_out As String = ""
        Dim inf_name As String = ""

        Dim f_o_fl As Boolean = False
        Dim lsx_Location As String
        Dim lsx_FileName As String

        '// 出力ファイル名を生成
        lsx_out = outF & "\" & Fcode_pass

        ' The name's own extension and any folder part of Fcode_pass are honoured. For example,
        ' outF "C:\out" with "sub\data.txt" becomes "C:\out\sub\data.Zip".
        lsx_Location = System.IO.Path.GetDirectoryName(lsx_out)
        lsx_FileName = System.IO.Path.GetFileNameWithoutExtension(lsx_out)

        lsx_out = lsx_Location & "\" & lsx_FileName & ".Zip"

        ' CmpMode 0 means no password, so an empty string is passed. Every other mode passes
        ' PasswordText untrimmed, unlike EncryptFx, which trims it.
        If enmode.CmpMode = 0 Then
            inf_name = ""
        Else
            inf_name = enmode.PasswordText
        End If

        ' Only mode 2 sets the flag given as CompressFiles' seventh argument.
        ' DecryptZipWithSetting derives its extraction flag from CmpMode in the same way.
        If enmode.CmpMode = 2 Then
            f_o_fl = True
        Else
            f_o_fl = False
        End If


        ' The include-extension and exclude-pattern filters from the active options are applied
        ' here. A result above 0 is treated as success and returned to the caller as is.
        ipas_1 = obj_z7.CompressFiles(lsx_out, fnms, inf_name, True, Nothing, "", f_o_fl, prgr, AppSettings.ActiveOptions.IncludedExtensions, AppSettings.ActiveOptions.ExcludedPatterns)

        swm.Stop()

        ' The archiver's log is appended through Retb, which writes to a file only when Retb is
        ' enabled and has a log path.
        If ipas_1 > 0 Then
            '*************

            Retb.WriteLog(obj_z7.Log, True)
            clsFunc.SetLabelText("暗号化成功 " & swm.ElapsedMilliseconds.ToString("#,0") & " ms", prgr)

            obj_z7.ReleaseControls(False)
            Return ipas_1

        Else
            clsFunc.SetLabelText("暗号化失敗 " & swm.ElapsedMilliseconds.ToString("#,0") & " ms", prgr)
            obj_z7.ReleaseControls(False)
            ' Any non-positive result from CompressFiles collapses to -1.
            Return -1
        End If

    End Function

    '-------------------------------------------------------------
    '/// <remarks>
    '/// 圧縮する処理（Fx形式）
    '/// </remarks>
    '-------------------------------------------------------------
    Public Function EncryptFx(ByRef enmode As AppSettings.CodeEntry, ByVal fnms() As String, ByVal outF As String, Fcode_pass As String, Optional ByRef Retb As Logger = Nothing,
                        Optional ByRef prgr As Label = Nothing,
                        Optional ByRef prgr1 As Label = Nothing,
                        Optional ByRef prgr_bar2 As System.Windows.Forms.ProgressBar = Nothing,
                        Optional ByRef prgr_bar As System.Windows.Forms.ProgressBar = Nothing) As Integer

        Dim li_throw As Integer
        Dim pass_low As Integer

        '*************
        clsFunc.SetLabelText("暗号化開始 " & DateTime.Now.ToString("HH:mm:ss"), prgr)

        If prgr_bar2 Is Nothing = False Then
            prgr_bar2.Visible = True
        End If

        If prgr_bar Is Nothing = False Then
            prgr_bar.Visible = True
        End If

        li_throw = 0
        pass_low = 0

        Application.DoEvents()

        '// ストップウォッチを開始する
        Dim swm As Stopwatch = Stopwatch.StartNew()

        Dim rrr As Integer

        Dim lsx_out As String = ""
        Dim Fcode_Pass1 As String = ""

        Dim lsx_Location As String
        Dim lsx_FileName As String



        '// 出力ファイル名を生成
        lsx_out = outF & "\" & Fcode_pass

        lsx_Location = System.IO.Path.GetDirectoryName(lsx_out)
        lsx_FileName = System.IO.Path.GetFileNameWithoutExtension(lsx_out)

        ' Naming follows EncryptZip but with ".Fx", e.g. outF "C:\out" and "data.txt" give
        ' "C:\out\data.Fx".
        lsx_out = lsx_Location & "\" & lsx_FileName & ".Fx"


        ' A password is mandatory for Fx. A blank or whitespace-only PasswordText fails here,
        ' before the license check and before any file is written. ShowError shows its message box
        ' even when Retb is disabled.
        If enmode.PasswordText.Trim = "" Then
            Retb.ShowError("暗号化失敗。パスワードが指定されていません。")
            Return -1
        Else
            Fcode_Pass1 = enmode.PasswordText.Trim
        End If

        ' A failed license consistency check returns 7 without packing anything, and Encrypt
        ' returns that value unchanged.
        If LicenseStore.IsCodeConsistent() = False Then
            Return 7
        End If

        ' PackFiles receives the trimmed Fcode_Pass1, matching the trimmed input of the
        ' decrypt dialogs. The bars go in as prgr_bar then prgr_bar2, the
        ' reverse of the parameter order.
        rrr = ArchiveApi.PackFiles(lsx_out, fnms, enmode.PasswordExtra,
                                   Fcode_Pass1, AppSettings.ConvertCmpModeToCmpTool(enmode.CmpMode),
                                   AppSettings.ActiveOptions.IncludedExtensions, AppSettings.ActiveOptions.ExcludedPatterns,
                                   prgr, prgr1, prgr_bar, prgr_bar2)

        swm.Stop()

        ' On success the archive library's log text is appended through Retb and PackFiles'
        ' positive result is returned; anything else becomes -1.
        If rrr > 0 Then
            '*************

            Retb.WriteLog(ArchiveApi.GetLogText(), True)
            clsFunc.SetLabelText("暗号化成功 " & swm.ElapsedMilliseconds.ToString("#,0") & " ms", prgr)
            Return rrr

        Else
            clsFunc.SetLabelText("暗号化失敗 " & swm.ElapsedMilliseconds.ToString("#,0") & " ms", prgr)

            Return -1
        End If

    End Function

    '-------------------------------------------------------------
    '/// <remarks>
    '/// 復号する処理（Zip形式）
    '/// </remarks>
    '-------------------------------------------------------------
    Public Function DecryptZip(ByRef enmode As AppSettings.CodeEntry, ByVal fnms As String, ByVal outF As String, Optional ByRef Retb As Logger = Nothing,
                        Optional ByRef prgr As Label = Nothing,
                        Optional ByRef prgr_bar As System.Windows.Forms.ProgressBar = Nothing,
                        Optional ByRef prgr_bar2 As System.Windows.Forms.ProgressBar = Nothing) As Integer

        Dim cls_pra() As AppSettings.CodeEntry = New AppSettings.CodeEntry() {}
        Dim cls_return As Logger = Nothing
        Dim bl_error2 As Boolean
        Dim li_ret As Integer = 0

        ' ParseRecords expands the entry code into a list of settings. Each is tried in order
        ' until one extracts successfully; an empty list skips the loop and ends in the failure
        ' branch.
        cls_pra = ArchiveHelper.ParseRecords(AppSettings.ActiveOptions, enmode.EntryCode)

        bl_error2 = False
        ' Each attempt resets cls_return with Start(True). Errors therefore accumulate in its
        ' LogText, but its LogPath stays empty, so nothing from the attempt is written to a file.
        For _n1 As Integer = 0 To (cls_pra.Length - 1)
            cls_return.Start(True)

            ' cls_pra(_n1) is passed ByRef, so passwords and mode taken from the dialog are
            ' written back into that array element.
            li_ret = DecryptZipWithSetting(cls_pra(_n1), fnms, outF, cls_return, prgr, prgr_bar, prgr_bar2)
            ' The first positive result ends the loop. Success is reported as 1, not as the
            ' extracted count.
            If li_ret > 0 Then
                bl_error2 = True
                Exit For
            End If
        Next

        If bl_error2 = True Then
            Return 1
        Else
            ' On total failure, a disabled caller logger gets a message box built from its own
            ' LogText. An enabled one is overwritten with a copy of the last attempt's logger,
            ' taking that attempt's errors, counters and empty LogPath.
            If Retb.IsEnabled = False Then
                MessageBox.Show("復号処理失敗(Zip)" & vbCrLf & vbCrLf & Retb.LogText, "",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Retb = cls_return
            End If
        End If

        Return -1

    End Function

    '-------------------------------------------------------------
    '/// <remarks>
    '/// 復号する処理（Zip形式）
    '/// </remarks>
    '-------------------------------------------------------------
    Public Function DecryptZipWithSetting(ByRef enmode As AppSettings.CodeEntry, ByVal fnms As String, ByVal outF As String, Optional ByRef Retb As Logger = Nothing,
                        Optional ByRef prgr As Label = Nothing,
                        Optional ByRef prgr_bar As System.Windows.Forms.ProgressBar = Nothing,
                        Optional ByRef prgr_bar2 As System.Windows.Forms.ProgressBar = Nothing) As Integer

        '-----------------------------------------------------
        '// Zipデータバッファクラス
        Dim obj_z7 As ZipArchiver
        Dim str() As String = New String() {}
        Dim flbfc() As ZipArchiver.EntryInfo = New ZipArchiver.EntryInfo() {}
        Dim jmpFlb As Integer
        Dim ipas_1, ipas_2 As Integer

        ipas_1 = 0
        ipas_2 = 0

        If prgr_bar Is Nothing = False Then
            prgr_bar.Visible = True
        End If
        If prgr_bar2 Is Nothing = False Then
            prgr_bar2.Visible = True
        End If

        '-----------------------------------------------------
        '// Zipデータバッファクラス

        obj_z7 = New ZipArchiver(prgr_bar, prgr_bar2, Nothing, Nothing, Nothing)

        Dim pbsr As Object

        '// 標準設定の時に、先頭のファイルのパスワードを取得する
        If enmode.EntryCode = "標準設定" Then

            ' For the 標準設定 entry the archive is probed first. Only an IsEncrypted result of
            ' exactly 1 leads to the dialog, and the second probe must also be positive before it
            ' opens.
            If obj_z7.IsEncrypted(fnms, Nothing) = 1 Then
                jmpFlb = obj_z7.IsEncrypted(fnms, Nothing)
                If jmpFlb > 0 Then
                    '// 復号パスワード確認などのダイアログ

                    Dim fm_i As New DoublePasswordForm With {
                        .SelectedMode = 1,
                        .ReenterEnabled = False
                    }
                    fm_i.ShowDialog()

                    ' A confirmed dialog supplies trimmed passwords and sets CmpMode to the
                    ' dialog's result. A cancelled one resets to mode 0 with empty passwords, so
                    ' extraction is still attempted without a password instead of aborting.
                    If fm_i.Result > 0 Then
                        enmode.PasswordText = fm_i.Password1.Trim
                        enmode.PasswordExtra = fm_i.Password2.Trim
                        enmode.CmpMode = fm_i.Result

                    Else
                        enmode.CmpMode = 0
                        enmode.PasswordText = ""
                        enmode.PasswordExtra = ""

                    End If
                    fm_i.Dispose()
                End If


            End If
        End If
        '*************
        clsFunc.SetLabelText("復号開始 " & DateTime.Now.ToString("HH:mm:ss"), prgr)

        Application.DoEvents()

        '// ストップウォッチを開始する
        Dim swm As Stopwatch = Stopwatch.StartNew()
        Dim lsx_sh As String = ""
        Dim lsx_dir As String = clsFunc.TextBeforeLast(fnms, "\")
        Dim lsx_dt As String = clsFunc.TextAfterLastOrWhole(fnms, "\")
        Dim lsx_fl As String = clsFunc.TextBeforeLast(lsx_dt, ".")

        ' Reading the entry list before extraction lets a damaged archive stop here with a message
        ' and -1, before anything is written.
        ipas_2 = obj_z7.ReadEntryList(fnms, str, flbfc, Nothing, "", False)

        '// 圧縮ファイル内のファイル一覧を取得
        If ipas_2 < 0 Then
            Retb.ShowError("復号失敗" & vbCrLf &
                     "圧縮ファイル内、ファイルリスト取得失敗。" & vbCrLf &
                     "注）Zipファイルが壊れている可能性があります。" & vbCrLf &
                     "File=" & fnms)
            obj_z7.ReleaseControls(False)
            Return -1
        End If

        lsx_sh = outF
        Dim lsx_1 As String = ""
        Dim f_o_fl As Boolean = False

        ' The password and flag follow the same CmpMode rules as EncryptZip: mode 0 sends an empty
        ' password, and mode 2 alone sets the flag.
        If enmode.CmpMode = 0 Then
            lsx_1 = ""
        Else
            lsx_1 = enmode.PasswordText
        End If

        If enmode.CmpMode = 2 Then
            f_o_fl = True
        Else
            f_o_fl = False
        End If

        '// ZIPファイルを解凍する
        pbsr = " "

        ' pbsr is a single space when the logger is enabled and Nothing otherwise. Whatever it
        ' holds after ExtractArchive is appended to the failure message.
        If Retb.IsEnabled Then
            pbsr = " "
        Else
            pbsr = Nothing
        End If

        ipas_1 = obj_z7.ExtractArchive(fnms, lsx_sh, lsx_1, False, True, pbsr, prgr, f_o_fl)

        swm.Stop()

        ' The success label is written only when Retb is disabled. DecryptZip always passes an
        ' enabled logger, so on that path the label keeps its start text.
        If ipas_1 > 0 Then
            '*************

            Retb.WriteLog(obj_z7.Log, True)
            If Retb.IsEnabled = False Then
                clsFunc.SetLabelText("復号成功 " & swm.ElapsedMilliseconds.ToString("#,0") & " ms", prgr)
            End If
            obj_z7.ReleaseControls(False)

            Return ipas_1

        Else
            If Retb.IsEnabled = False Then
                clsFunc.SetLabelText("復号失敗 " & swm.ElapsedMilliseconds.ToString("#,0") & " ms", prgr)
            End If
            ' ShowError always shows a box, and with an enabled logger it also adds this text to
            ' the LogText that DecryptZip may hand back to its caller.
            Retb.ShowError("★ 復号失敗" & vbCrLf &
                     "File=" & fnms & vbCrLf & pbsr)
            obj_z7.ReleaseControls(False)

            Return -1
        End If

    End Function

    '-------------------------------------------------------------
    '/// <remarks>
    '/// 復号する処理（Fx形式）
    '/// </remarks>
    '-------------------------------------------------------------
    Public Function DecryptFx(ByRef enmode As AppSettings.CodeEntry, ByVal fnms As String, ByVal outF As String, Optional ByRef Retb As Logger = Nothing,
                        Optional ByRef prgr As Label = Nothing,
                        Optional ByRef prgr1 As Label = Nothing,
                        Optional ByRef prgr_bar As System.Windows.Forms.ProgressBar = Nothing,
                        Optional ByRef prgr_bar2 As System.Windows.Forms.ProgressBar = Nothing) As Integer

        Dim cls_pra() As AppSettings.CodeEntry = New AppSettings.CodeEntry() {}
        Dim cls_return As Logger = Nothing
        Dim bl_error2 As Boolean
        Dim li_ret As Integer = 0

        ' This works like DecryptZip: settings are tried in order, the first positive attempt
        ' returns 1, and total failure returns -1.
        cls_pra = ArchiveHelper.ParseRecords(AppSettings.ActiveOptions, enmode.EntryCode)

        bl_error2 = False
        For _n1 As Integer = 0 To (cls_pra.Length - 1)
            cls_return.Start(True)

            li_ret = DecryptFxWithSetting(cls_pra(_n1), fnms, outF, cls_return,
                                          prgr, prgr1, prgr_bar, prgr_bar2)
            If li_ret > 0 Then
                bl_error2 = True
                Exit For
            End If
        Next

        If bl_error2 = True Then
            Return 1
        Else
            ' The failure box shows the caller's own LogText, not the per-attempt log collected in
            ' cls_return.
            If Retb.IsEnabled = False Then
                MessageBox.Show("復号処理失敗(Fx)" & vbCrLf & vbCrLf & Retb.LogText, "",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Retb = cls_return
            End If
        End If

        Return -1

    End Function

    '-------------------------------------------------------------
    '/// <remarks>
    '/// 復号する処理（Fx形式）
    '/// </remarks>
    '-------------------------------------------------------------
    Public Function DecryptFxWithSetting(ByRef enmode As AppSettings.CodeEntry, ByVal fnms As String, ByVal outF As String, Optional ByRef Retb As Logger = Nothing,
                        Optional ByRef prgr As Label = Nothing,
                        Optional ByRef prgr1 As Label = Nothing,
                        Optional ByRef prgr_bar As System.Windows.Forms.ProgressBar = Nothing,
                        Optional ByRef prgr_bar2 As System.Windows.Forms.ProgressBar = Nothing) As Integer


        Dim ipas_1 As Integer = 0
        Dim ex_il As Integer = 0

        If prgr_bar Is Nothing = False Then
            prgr_bar.Visible = True
        End If

        If prgr_bar2 Is Nothing = False Then
            prgr_bar2.Visible = True
        End If

        Dim f_len As Int16
        ' The version number is read first because it selects the dialog variant: above 10000
        ' gives mode 4, otherwise mode 3. For example, 12000 gives 4 and 9000 gives 3.
        f_len = ArchiveApi.ReadFileVersion(fnms, Nothing)

        '// 標準設定の時に、先頭のファイルのパスワードを取得する
        If enmode.EntryCode = "標準設定" Then

            '// 復号パスワード確認などのダイアログ
            Dim fm_2 As DoublePasswordForm

            ' Unlike the Zip path, this dialog opens for 標準設定 without checking whether the archive
            ' is encrypted. Cancelling ends the attempt with -1 rather than continuing without a
            ' password.
            fm_2 = New DoublePasswordForm
            If f_len > 10000 Then
                fm_2.SelectedMode = 4
            Else
                fm_2.SelectedMode = 3
            End If

            fm_2.ReenterEnabled = False

            fm_2.ShowDialog()

            If fm_2.Result > 0 Then
                enmode.PasswordText = fm_2.Password1.Trim
                enmode.PasswordExtra = fm_2.Password2.Trim
                enmode.CmpMode = fm_2.Result
                fm_2.Dispose()

            Else
                fm_2.Dispose()
                Return -1
            End If
        End If

        '*************
        clsFunc.SetLabelText("復号開始 " & DateTime.Now.ToString("HH:mm:ss"), prgr)

        Application.DoEvents()

        '// ストップウォッチを開始する
        Dim swm As Stopwatch = Stopwatch.StartNew()
        Dim Fcode_Pass2 As String = ""
        Dim lsx_dir As String = clsFunc.TextBeforeLast(fnms, "\")

        ' UnpackArchive takes the destination folder first, then the archive, then PasswordExtra
        ' before PasswordText, the same password order PackFiles receives in EncryptFx.
        Fcode_Pass2 = outF
        Rank8Helper.AlwaysZero(3)

        Dim pbsr As Object

        pbsr = " "
        If Retb.IsEnabled Then
            pbsr = " "
        Else
            pbsr = Nothing
        End If

        ' The bars are passed as prgr_bar2 then prgr_bar, swapped relative to the parameters.
        ' Decrypt's batch FileCountBar therefore ends up in UnpackArchive's second bar slot.
        ipas_1 = ArchiveApi.UnpackArchive(Fcode_Pass2, fnms, enmode.PasswordExtra, enmode.PasswordText,
                                          prgr, prgr1, prgr_bar2, prgr_bar, pbsr)

        swm.Stop()

        If ipas_1 > 0 Then
            '*************

            Retb.WriteLog(ArchiveApi.GetLogText(), True)
            If Retb.IsEnabled = False Then
                clsFunc.SetLabelText("復号成功 " & swm.ElapsedMilliseconds.ToString("#,0") & " ms", prgr)
            End If

            Return ipas_1
        Else

            If Retb.IsEnabled = False Then
                clsFunc.SetLabelText("復号失敗 " & swm.ElapsedMilliseconds.ToString("#,0") & " ms", prgr)
            End If
            ' The failure message is shown only when the logger has a log path. DecryptFx's
            ' per-attempt logger has an empty LogPath, so its failed attempts stay silent and
            ' leave LogText empty.
            If Retb.LogPath <> "" Then
                Retb.ShowError("復号失敗" & vbCrLf & "File=" & fnms & vbCrLf & pbsr)
            End If
            Return -1
        End If


    End Function

End Module
