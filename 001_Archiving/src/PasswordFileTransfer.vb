Partial Module PasswordFileTransfer

    Structure PasswordSetOptions
        Public DestEndCode As String             '*F 相手先Dest List
        Public CustomerClass As Integer          'SC    Customize区分 0 フル　１半製品　
        Public CustomerCode As String            'CC    正規品=1  Sample=2
        Public FileId As String                  'ST    File ID
        Public FileName As String                'SN    file name  
        Public DestCount As Integer              'CN    作成数
        Public Operation As Integer              'OP    操作項目
        Public ValidDays As Integer              '*F キー表示可能日数  Range
        Public Password As String                '   パスワード
        Public DefaultDestName As String         '   CT Dest List
        Public HelpUrl As String                 'Help URL
        Public IsEnabled As Boolean              '   作成後にDESKに作成日を設定
        Public ReleaseName As String             'Release name』 (便利ツールの専用DLLで使う)
        Public ReleaseKey As String              'Release Key 』 (便利ツールの専用DLLで使う)
        Public SendCompanyId As String           '送信元：販売代理店コード、顧客コード
        Public SendSerialNumber As String        'パスワードKey[CT]を渡した相手先
    End Structure

    'Pass Set データ、ブロック構造体  start

    Structure HelpLinkInfo
        Public HelpUrlPart1 As String    '契約ID 
        Public HelpUrlPart2 As String    '契約Ver No
        Public HelpUrlPart3 As String    '顧客コード 
        Public HelpUrlPart4 As String    '販売代理店コード 
        Public HelpUrlPart5 As String    '販売代理店顧客コード
        Public HelpUrlPart6 As String    '顧客Appno 
    End Structure


    'Pass Set データ、ブロック構造体  end

    Private Utils As AppUtilities = New AppUtilities
    Private RegistryStore As RegistrySettings = New RegistrySettings("Miroza", "")
    Private Files As FileManager = New FileManager

    Private CipherKey As Cipher.CipherState

    Public Const InitialVersion As Integer = 1, _
                 MinDestCode As String = "000_000", MaxDestCode As String = "999_999", _
                 SetFilePrefix As String = "FcodeSet_", _
           MaintenanceMarker As String = "maintenance", _
           PasswordLogFileName As String = "PwSetLog.txt", _
           OperationDelete As Integer = 0, OperationSet As Integer = 1, OperationNone As Integer = 2

    Private Const SysPrefix As String = "//sys:", _
                          SysSetPwVersion As String = SysPrefix & "SetPwVersion:", _
                          SysSendRank As String = SysPrefix & "SendRank:", _
                          SysSdRankVer As String = SysPrefix & "SdRankVer:", _
                          SysFileId As String = SysPrefix & "fileID:", _
                          SysOp As String = SysPrefix & "op:", _
                          SysRange As String = SysPrefix & "Range:", _
                          SysMakeDate As String = SysPrefix & "MakeDate:", _
                          SysUrl As String = SysPrefix & "URL:", _
                          SysDstList As String = SysPrefix & "DstList:", _
                          SysMacAddress As String = SysPrefix & "MacAddress:", _
                          SysCompanyId As String = SysPrefix & "SrilCompanyID", _
                          SysSerialNo As String = SysPrefix & "SrilSerialNo", _
                          SysCtCls As String = SysPrefix & "CtCls", _
                          SysCtCod As String = SysPrefix & "CtCod"


    Private Const HdrPrefix As String = "Hdr:", _
                          HdrCtCls As String = HdrPrefix & "CtCls", _
                          HdrCtCod As String = HdrPrefix & "CtCod", _
                          HdrTitle As String = HdrPrefix & "Title", _
                          HdrRange As String = HdrPrefix & "Range", _
                          HdrHelpUrl As String = HdrPrefix & "HelpURL", _
                          HdrReleaseName As String = HdrPrefix & "Releasename", _
                          HdrReleaseKey As String = HdrPrefix & "Releasekey", _
                          HdrSendCompanyId As String = HdrPrefix & "SendCompanyID", _
                          HdrSendSerialNumber As String = HdrPrefix & "SendSerialNumber"

    Private Const BdyPrefix As String = "Bdy:", _
                          BdyDefaultDest As String = BdyPrefix & "DefaultDest"


    Public RankVersions() As Integer = {1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1}
    Private KeySuffix As String = "mQ59KpCzAdf4"

    Private ReleaseKeyFlag As String = ""


    Public Sub InitSetOptions(ByRef options As PasswordSetOptions)

        options.DestEndCode = "999_999"
        options.CustomerClass = 1.ToString()
        options.CustomerCode = "1"
        options.FileId = Utils.NowStampCompact()
        options.FileName = ""
        options.DestCount = 1
        options.Operation = 1
        options.ValidDays = 14
        options.Password = ""
        options.DefaultDestName = ""
        options.HelpUrl = ""
        options.IsEnabled = False
        'v1.0.2.2 追加
        options.ReleaseName = ""
        options.ReleaseKey = ""
        options.SendCompanyId = ""
        options.SendSerialNumber = ""

    End Sub

    Public Sub ClearSetOptions(ByRef options As PasswordSetOptions)
        options.DestEndCode = ""
        options.CustomerClass = -1
        options.CustomerCode = ""
        options.FileId = ""
        options.FileName = ""
        options.DestCount = 1
        options.Operation = 2
        options.ValidDays = -1
        options.Password = ""
        options.DefaultDestName = ""
        options.HelpUrl = ""
        options.IsEnabled = False
        'v1.0.2.2 追加
        options.ReleaseName = ""
        options.ReleaseKey = ""
        options.SendCompanyId = ""
        options.SendSerialNumber = ""
    End Sub

    Public Sub ClearReleaseInfo(ByRef info As HelpLinkInfo)
        info.HelpUrlPart1 = ""
        info.HelpUrlPart2 = ""
        '顧客コード 
        info.HelpUrlPart3 = ""
        info.HelpUrlPart4 = ""
        info.HelpUrlPart5 = ""
        info.HelpUrlPart6 = ""
    End Sub

    Public Function ExportPasswordSets(ByRef destList() As String, ByRef setOptions As PasswordSetOptions) As Integer
        Dim stDate As String = "" : Dim blRet As Boolean
        Dim sLogPath As String
        Dim asDir() As String
        Dim iCu As Integer

        Dim iRet As Integer = 0

        sLogPath = AppStartup.PwSetLogDirectory & PasswordLogFileName
        Files.RotateLargeLog(sLogPath, 1000, 20)

        '作ったログを読みやすくする為に、header を追記
        If System.IO.File.Exists(sLogPath) Then
        Else
            blRet = Files.WriteTextSjisWithRetry(sLogPath, "凡例：  設：設定、更新     削：削除    無：ダミー（何もしない）", True, "shift_jis")
            blRet = Files.WriteTextSjisWithRetry(sLogPath, "-------------------", True, "shift_jis")
            blRet = Files.WriteTextSjisWithRetry(sLogPath, "OP FileID        FineName                 有効期限  Password  相手先リスト", True, "shift_jis")
        End If


        ReDim asDir(setOptions.DestCount - 1)
        '複数ファイルを作っても	１度で済む
        For iCu = 0 To setOptions.DestCount - 1
            Dim stId As String = Utils.NowStampCompact()
            setOptions.FileId = stId
            If setOptions.FileName.Trim = "" Then
                setOptions.FileName = SetFilePrefix & stId
            Else
            End If
            If setOptions.Password.Trim = "" Then
                setOptions.Password = GenerateRandomPassword(AppSettings.ActiveOptions.RetryCount, 0)
            End If
            asDir(iCu) = setOptions.FileId

            iRet = WritePasswordSetFile(destList, setOptions, stDate)
        Next


        Dim stMdFn As String
        Dim p As System.Diagnostics.Process
        stMdFn = System.Windows.Forms.Application.StartupPath & "\Fcode_PasswordSetManual.pdf"
        Try     '説明書・フォルダが開けなくても（説明書なし、関連付けなし）、パスワードは表示する
            p = System.Diagnostics.Process.Start("""" & stMdFn & """")

            If asDir.Length = 1 Then
                System.Diagnostics.Process.Start("""" & AppStartup.PwSetDirectory & "\" & asDir(0) & """")
            Else
                System.Diagnostics.Process.Start("""" & AppStartup.PwSetDirectory & """")
            End If
        Catch ex As Exception
        End Try


        MessageBox.Show("相手先パスワード設定ファイル  作成完了。" & vbCrLf & vbCrLf & _
                        "Folder    = " & AppStartup.PwSetDirectory & "\" & asDir(0) & " ～ " & asDir(asDir.Length - 1) & vbCrLf & _
                        "有効期限= " & setOptions.ValidDays.ToString & "( " & Utils.FormatDate6(stDate) & " )" & vbCrLf & vbCrLf & _
                        "パスワード= " & setOptions.Password & vbCrLf & vbCrLf & _
                        "注）パスワードは、取り込む時に大切なので、メモして下さい。" & vbCrLf & _
                        "注）ファイルは、作成日時(FileID)でサブフォルダを作り、その中に保存", _
                        "", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Return 1
    End Function



    Public Function WritePasswordSetFile(ByRef destList() As String, ByRef setOptions As PasswordSetOptions, ByRef stRange As String) As Integer

        Dim sPath As String = ""
        Dim sPath2 As String = ""

        Dim asTmp() As String
        Dim asTmp2() As String
        Dim sWk As String = ""
        Dim sMkId As String = ""
        Dim iCu As Integer
        Dim iRe As Integer
        Dim sMkId2 As String
        Dim blRet As Boolean
        Dim iRet As Integer = 0

        ReleaseKeyFlag = CStr(AppStartup.Registry.ReadSetting("Fcode", "maintenance", "maintenance", "Releasekey", ""))

        sMkId2 = Utils.NowStampCompact

        If setOptions.FileId.Trim = "" Then
            setOptions.FileId = sMkId2

        Else
        End If

        If setOptions.FileName.Trim = "" Then
            setOptions.FileName = SetFilePrefix & sMkId2
        Else
        End If

        If setOptions.Operation = "-1" Then
            setOptions.Operation = 1
        End If

        setOptions.DestEndCode = AppSettings.ActiveOptions.ArchivePath.Trim
        If setOptions.DestEndCode = "" Then
            setOptions.DestEndCode = "999_999"
        End If

        setOptions.SendSerialNumber = AppSettings.ActiveOptions.PostProcessCommand.Trim

        '作成
        System.IO.Directory.CreateDirectory(AppStartup.PwSetDirectory)
        If setOptions.ReleaseKey.Trim = "" AndAlso destList.Length < 1 Then
            MessageBox.Show("相手先が１件も指定されていません。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End If

        If setOptions.Password.Trim = "" Then
            setOptions.Password = GenerateRandomPassword(AppSettings.ActiveOptions.RetryCount, 0)
        Else
        End If

        Cipher.InitKey(CipherKey, setOptions.Password & KeySuffix)

        sPath = AppStartup.PwSetDirectory & "\" & setOptions.FileId.Trim & "\" & setOptions.FileName.Trim & ".txt"               '暗号化なし
        sPath2 = AppStartup.PwSetDirectory & "\" & setOptions.FileId.Trim & "\" & setOptions.FileName.Trim & ".Fx"              '暗号化あり

        '作成日時で、フォルダを作って、その中にファイルを保存する
        System.IO.Directory.CreateDirectory(AppStartup.PwSetDirectory & "\" & setOptions.FileId.Trim & "\")

        If System.IO.File.Exists(sPath) Then
            System.IO.File.Delete(sPath)
        End If

        sWk = ""
        sWk += "//****************************************************" + vbCrLf
        sWk += "//  " & "Fcode パスワード 設定ファイル" & vbCrLf
        sWk += "//" & vbCrLf
        sWk += "//           " & "作成日  ：" & System.DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & vbCrLf
        sWk += "//           " & "有効期間：" & setOptions.ValidDays.ToString & "日" & vbCrLf
        sWk += "//****************************************************" + vbCrLf
        sWk += "//" + vbCrLf

        sWk += "//sys:SetPwVersion:^|" & TextCipher.EncryptMarked(1.ToString(), "") & vbCrLf
        sWk += "//sys:SendRank:^|" & TextCipher.EncryptMarked(AppStartup.AuthRank.ToString(), "") & vbCrLf
        sMkId = ""
        For iCu = 0 To RankVersions.Length - 1
            If iCu > 0 Then
                sMkId += "^|"
            End If
            sMkId += (RankVersions(iCu)).ToString
        Next
        sWk += "//sys:SdRankVer:^|" & TextCipher.EncryptMarked(sMkId, "") & vbCrLf
        sWk += "//sys:MakeDate:^|" & TextCipher.EncryptMarked(Utils.NowStampCompact(), "") & vbCrLf
        sWk += "//sys:op:^|" & TextCipher.EncryptMarked(setOptions.Operation.ToString(), "") & vbCrLf

        Dim dtRange As DateTime = DateTime.Now
        dtRange = dtRange.AddDays(setOptions.ValidDays)
        stRange = dtRange.ToString("yyMMdd")
        sWk += "//sys:Range:^|" & TextCipher.EncryptMarked(stRange, "") & vbCrLf
        sWk += "//sys:URL:^|" & TextCipher.EncryptMarked(AppSettings.ActiveOptions.ExcludeFilter.Trim & _
                                       "^|" & AppSettings.ActiveOptions.IncludeFilter.Trim & _
                                       "^|" & AppSettings.ActiveOptions.TempFolderPath.Trim & _
                                       "^|" & AppSettings.ActiveOptions.LogFolderPath.Trim & _
                                       "^|" & AppSettings.ActiveOptions.LogFileName.Trim & _
                                       "^|" & AppSettings.ActiveOptions.ConfigFileName.Trim, "") & vbCrLf
        'v1.0.2.1 追記
        Dim stDest As String = ""
        For iCu = 0 To destList.Length - 1
            If iCu > 0 Then
                stDest += "^|"
            End If
            stDest += destList(iCu).Trim
        Next
        sWk += "//sys:DstList:^|" & TextCipher.EncryptMarked(stDest, "") & vbCrLf
        sWk += "//sys:MacAddress:^|" & TextCipher.EncryptMarked(Utils.GetMacAddressList(False), "") & vbCrLf
        sWk += "//sys:fileID:^|" & TextCipher.EncryptMarked(setOptions.FileId, "") & vbCrLf

        sWk += "//sys:SrilCompanyID^|" & vbCrLf
        sWk += "//sys:SrilSerialNo^|" & vbCrLf
        sWk += "//sys:CtCls^|" & vbCrLf
        sWk += "//sys:CtCod^|" & vbCrLf

        blRet = Files.WriteTextSjisWithRetry(sPath, sWk, True, "shift_jis")

        '空の項目を除く
        ReDim asTmp(-1)
        For iCu = 0 To destList.Length - 1
            ReDim asTmp2(-1)
            asTmp2 = ArchiveHelper.ParseEntry(AppSettings.ActiveOptions, destList(iCu))

            For iRe = 0 To asTmp2.Length - 1
                If asTmp2(iRe).Trim <> "" Then
                    ReDim Preserve asTmp(asTmp.Length)
                    asTmp(asTmp.Length - 1) = asTmp2(iRe).Trim
                Else
                End If
            Next
        Next

        sWk = BuildBody(asTmp, setOptions)
        blRet = Files.WriteTextSjisWithRetry(sPath, sWk, True, "shift_jis")

        Dim asPath(0) As String
        asPath(0) = sPath

        Dim stKey As String = AppSettings.PendingMessage

        ArchiveApi.SetVersionCode(AppSettings.VersionCode)

        iRet = ArchiveApi.PackFiles(sPath2, asPath, stKey, stKey, 1, "", "", Nothing, Nothing, Nothing, Nothing)
        If System.IO.File.Exists(sPath) Then
            System.IO.File.Delete(sPath)
        End If

        'ファイルの日付をファイル名の日付にする
        Dim sIDD As String = Utils.TrimPrefix(setOptions.FileName.Trim, SetFilePrefix)
        If sIDD <> MaintenanceMarker Then

            Dim sTime As String = Utils.FormatDateByLength("20" & sIDD)
            Dim dwTime As DateTime

            If System.DateTime.TryParse(sTime, dwTime) Then

                System.IO.File.SetLastWriteTime(sPath2, dwTime)
                System.IO.File.SetCreationTime(sPath2, dwTime)
                System.IO.File.SetLastAccessTime(sPath2, dwTime)
            Else
            End If

        Else
        End If

        Dim stLogFn As String


        stLogFn = AppStartup.PwSetLogDirectory & PasswordLogFileName


        Dim stMakeDate As String = ""
        Dim stWk As String = ""

        If setOptions.Operation = 0 Then
            stMakeDate = "削"
        ElseIf setOptions.Operation = 1 Then
            stMakeDate = "設"
        ElseIf setOptions.Operation = 2 Then
            stMakeDate = "無"
        Else
            stMakeDate = ""
        End If

        'ログ作成を追加
        stWk = ""
        stWk += stMakeDate.PadRight(2, " ")

        stWk += setOptions.FileId.PadRight(14, " ")
        stWk += (setOptions.FileName & ".Fx").PadRight(25, " ")
        stWk += Utils.RightChars("     " & Utils.FormatDate6(stRange), 8) & "  "
        stWk += setOptions.Password.PadRight(10, " ")
        stWk += Utils.ReplaceIgnoreCase(stDest, "^|", ", ")

        blRet = Files.WriteTextSjisWithRetry(stLogFn, stWk, True, "shift_jis")

        Return 1

    End Function

    'File名の設定ファイルを取込一覧に取り込む
    Public Function ImportPasswordSetFile(ByVal stPath As String, Optional ByVal applySettings As Boolean = True) As Integer
        Dim attempt As AppSettings.AttemptRecord

        Dim iRet As Integer = 0

        Dim stDmy As String

        Dim asBase() As String
        Dim asBaser() As String

        Dim dtNow As DateTime
        Dim dtIni As DateTime
        Dim dtServer As DateTime
        Dim oErr As Object = ""
        Dim iFileVer As Integer = 0

        Dim ckRange As Long

        Dim ckRangeL As Long

        Dim frkLogin As PasswordForm

        Dim sFre As String = ""
        Dim stMkDt As String = ""

        Dim iSdRk As Integer = 0
        Dim asSdVr() As Integer
        Dim asWk() As String
        Dim stDst As String = ""
        Dim stMacS As String = ""
        Dim stFile As String = ""

        Dim fmVal As Integer = 2
        Dim stLogin As String
        Dim stStc As String

        Dim stSrilCompanyID As String = ""
        Dim stSrilSerialNo As String = ""

        Dim stCtCls As String = ""
        Dim stCtCod As String = ""

        Dim fiTime As DateTime
        Dim fiASS As DateTime

        Dim stDcPwFn As String
        Dim stDcPwdFn As String
        Dim stBakPasspath As String = ""
        Dim stDummyKey As String

        Dim bi000 As PasswordSetOptions
        Dim bj000 As HelpLinkInfo
        Dim stToDTDir As String

        Dim stLoginNames() As String
        Dim stKgt As String
        Dim sWk2 As String

        Dim iCu As Integer
        Dim iLine As Integer

        Dim iCnt As Integer = 0

        ReDim stLoginNames(-1)
        ReDim asBase(-1)
        ReDim asBaser(-1)
        ReDim asSdVr(RankVersions.Length - 1)

        ClearSetOptions(bi000)

        ClearReleaseInfo(bj000)

        stToDTDir = IO.Path.GetDirectoryName(stPath)
        stDcPwFn = IO.Path.GetFileNameWithoutExtension(stPath)
        stDcPwdFn = IO.Path.GetExtension(stPath)

        stBakPasspath = AppStartup.OutputDirectory & "\" & stDcPwFn & ".txt"

        '復号化！！

        ArchiveApi.SetVersionCode(AppSettings.VersionCode)
        stDummyKey = AppSettings.PendingMessage
        ArchiveApi.SetVersionCode(AppSettings.VersionCode)

        iRet = ArchiveApi.UnpackArchive(AppStartup.OutputDirectory, stPath, stDummyKey, stDummyKey, Nothing, Nothing, Nothing, Nothing, Nothing)

        If iRet < 1 Then
            DeleteWorkFile(stBakPasspath)
            AppSettings.IncrementFailCount(attempt, "T43Eaz4Yc")

            MessageBox.Show("設定ファイルの取込に失敗しました。（復号エラー）" & vbCrLf & vbCrLf & _
                            "対応１：送り元のプログラムが古い可能性があります。" & vbCrLf & _
                            "              送り元のプログラム（Fcode）を最新にして下さい。" & vbCrLf & vbCrLf & _
                            "対応２：ファイルが壊れている可能性があります。" & vbCrLf & _
                            "              もう一度、送ってもらって下さい。" & vbCrLf & vbCrLf & _
                            "注）対応Ver 1.0.2.0 以上", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If

        stDmy = Files.ReadTextSjis(stBakPasspath, "shift_jis", Nothing)

        If stDmy.Trim = "" Then
            DeleteWorkFile(stBakPasspath)

            MessageBox.Show("設定ファイルの読込に失敗しました。" & vbCrLf & _
                            "ファイルが空です。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        Else
        End If

        DeleteWorkFile(stBakPasspath)

        asWk = stDmy.Split(New String() {vbCrLf}, StringSplitOptions.None)

        For iLine = 0 To asWk.Length - 1
            If asWk(iLine).Trim.IndexOf("//sys:") = 0 Then
                asBase = asWk(iLine).Split(New String() {"^|"}, StringSplitOptions.None)
                If asBase.Length = 2 Then
                    asBase(1) = TextCipher.DecryptMarked(asBase(1), "")
                    asBaser = asBase(1).Split(New String() {"^|"}, StringSplitOptions.None)
                End If

                If asWk(iLine).IndexOf(SysSetPwVersion) = 0 Then
                    iFileVer = Val(asBase(1).Trim)
                End If

                If asWk(iLine).IndexOf("//sys:SendRank:") = 0 Then
                    iSdRk = Val(asBase(1).Trim)
                End If

                If asWk(iLine).IndexOf("//sys:SdRankVer:") = 0 Then
                    '送り元システムの設定
                    For iCu = 0 To RankVersions.Length - 1
                        If iCu <= (asBaser.Length - 1) Then
                            asSdVr(iCu) = Val(asBaser(iCu))
                        Else
                            asSdVr(iCu) = 1
                        End If
                    Next
                End If


                If asWk(iLine).IndexOf("//sys:MakeDate:") = 0 Then
                    stMkDt = asBase(1).Trim
                End If

                If asWk(iLine).IndexOf("//sys:op:") = 0 Then
                    fmVal = Val(asBase(1))
                End If

                If asWk(iLine).IndexOf("//sys:Range:") = 0 Then
                    sFre = asBase(1).Trim
                End If

                If asWk(iLine).IndexOf("//sys:URL:") = 0 Then
                    If asBaser.Length >= 6 Then
                        bj000.HelpUrlPart1 = asBaser(0).Trim
                        bj000.HelpUrlPart2 = asBaser(1).Trim
                        bj000.HelpUrlPart3 = asBaser(2).Trim
                        bj000.HelpUrlPart4 = asBaser(3).Trim
                        bj000.HelpUrlPart5 = asBaser(4).Trim
                        bj000.HelpUrlPart6 = asBaser(5).Trim
                    End If
                End If

                If asWk(iLine).IndexOf("//sys:DstList:") = 0 Then
                    stDst = asBase(1)
                End If

                If asWk(iLine).IndexOf("//sys:MacAddress:") = 0 Then
                    stMacS = asBase(1)
                End If

                If asWk(iLine).IndexOf("//sys:fileID:") = 0 Then
                    stFile = asBase(1)
                End If


                If asWk(iLine).IndexOf("//sys:SrilCompanyID") = 0 Then
                    stSrilCompanyID = asBase(1).Trim
                End If

                If asWk(iLine).IndexOf("//sys:SrilSerialNo") = 0 Then
                    stSrilSerialNo = asBase(1).Trim
                End If

                If asWk(iLine).IndexOf("//sys:CtCls") = 0 Then
                    stCtCls = asBase(1).Trim
                End If

                If asWk(iLine).IndexOf("//sys:CtCod") = 0 Then
                    stCtCod = asBase(1).Trim
                End If

            End If
        Next

        stStc = ""

        stStc += "ID_" & stFile.Trim & "~!"
        stStc += fmVal.ToString & "~!"
        stStc += "Ex_" & LicenseStore.GetSerialNumber(0).Trim() & "~!"
        stStc += "Ii_" & AppSettings.ActiveOptions.PostProcessCommand.Trim & "~!"
        stStc += Utils.GetMacAddressList(False) & "~!"
        stStc += SystemInformation.UserDomainName & "~!"
        stStc += SystemInformation.ComputerName & "~!"
        stStc += AppStartup.AuthRank.ToString & "~!"
        stStc += AppStartup.ProductVersion.Trim & "~!"
        stStc += My.Computer.Info.OSVersion & "~!"
        stStc += System.Runtime.InteropServices.RuntimeEnvironment.GetSystemVersion() & "~!"

        Dim stDmyW As String
        If AppSettings.CanRetryPassword(attempt, "T43Eaz4Yc", 30) = False Then
            stDmyW = "パスワード入力、連続３回失敗した。~!"
            iRet = RemoteFileSync.SendReport("11", stStc & stDmyW, bj000.HelpUrlPart3, bj000.HelpUrlPart1, bj000.HelpUrlPart4, bj000.HelpUrlPart5, bj000.HelpUrlPart6, Nothing)
            Return -1
        End If

        stDmyW = "認証を行う~!"
        iRet = RemoteFileSync.SendReport("01", stStc & stDmyW, bj000.HelpUrlPart3, bj000.HelpUrlPart1, bj000.HelpUrlPart4, bj000.HelpUrlPart5, bj000.HelpUrlPart6, Nothing)
        If iRet < 1 Then
            Return -1
        End If

        If stMacS.Trim <> "" Then
            If Utils.HasCommonItem(stMacS.Trim, Utils.GetMacAddressList(False)) Then
                MessageBox.Show("設定ファイルを作ったパソコンと" & vbCrLf & _
                                "取込んだいるパソコンが同一マシンです。" & vbCrLf & vbCrLf & _
                                "取り込みは、許されません。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return 0
            Else
            End If
        End If


        'システムバージョンが古い・・・・基本ソフトを最新にするように！！
        If iFileVer > 1 Then
            MessageBox.Show("プログラムのバージョンが古いです。" & vbCrLf & vbCrLf & _
                            "最新版にアップデートして下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End If


        If AppStartup.AuthRank >= 0 Then

            Select Case AppStartup.AuthRank

                Case 0, 1

                    MessageBox.Show("このランクのシステムは、" & vbCrLf & _
                                    "設定ファイルの取り込みに対応していません。" & vbCrLf & vbCrLf & _
                                    "Rank= " & (AppStartup.AuthRank) & ":鍵長=" & ArchiveApi.GetLevelTag(AppStartup.AuthRank) & vbCrLf & vbCrLf & _
                                    "注）鍵長 10 byte の製品からです。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return 0

                Case 2, 3, 4

                    'File
                    If iSdRk = 3 Or iSdRk = 4 Then
                        GoTo L0
                    Else
                        MessageBox.Show("このランクのシステムは、" & vbCrLf & vbCrLf & _
                                        "鍵長 " & ArchiveApi.GetLevelTag(3) & " ～ " & ArchiveApi.GetLevelTag(4) & " " & vbCrLf & vbCrLf & _
                                        "の範囲のシステムから" & vbCrLf & _
                                        "送られてきた設定ファイルしか取り込めません。" & vbCrLf & vbCrLf & _
                                        "", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return 0
                    End If
                Case Else
                    If iSdRk <> AppStartup.AuthRank Then
                        MessageBox.Show("同じランクのシステムから" & vbCrLf & _
                                        "送られてきた設定ファイルしか取り込めません。" & vbCrLf & vbCrLf & vbCrLf & _
                                        "必須Rank = " & AppStartup.AuthRank & ":鍵長=" & ArchiveApi.GetLevelTag(AppStartup.AuthRank) & vbCrLf & vbCrLf & _
                                        "", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return 0
                    Else
                    End If

            End Select

        Else
            MessageBox.Show("システムのランクが不正です。" & vbCrLf & vbCrLf & _
                            "Rank= " & AppStartup.AuthRank, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End If

L0:

        For iLine = 0 To RankVersions.Length - 1
            Select Case iLine
                Case 0, 1

                Case 2
                    'system
                    If iSdRk = AppStartup.AuthRank Then
                        'File
                        If RankVersions(iLine) < asSdVr(iLine) Then
                            MessageBox.Show("プログラムのバージョンが古い為(2)" & vbCrLf & _
                                            "取込めません。" & vbCrLf & vbCrLf & _
                                            "最新にして下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return 0
                        End If
                    End If
                Case 3
                    'system
                    If (iSdRk = 3 Or iSdRk = 4) And (AppStartup.AuthRank = 2 Or AppStartup.AuthRank = 3 Or AppStartup.AuthRank = 4) Then
                        'File
                        If RankVersions(iLine) < asSdVr(iLine) Then
                            MessageBox.Show("プログラムのバージョンが古い為(3)" & vbCrLf & _
                                            "取込めません。" & vbCrLf & vbCrLf & _
                                            "最新にして下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return 0
                        End If
                    End If
                Case 4
                    'system
                    If iSdRk = AppStartup.AuthRank Then
                        'File
                        If RankVersions(iLine) < asSdVr(iLine) Then
                            MessageBox.Show("プログラムのバージョンが古い為(4)" & vbCrLf & _
                                            "取込めません。" & vbCrLf & vbCrLf & _
                                            "最新にして下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return 0
                        End If
                    End If

                Case Else
                    If iSdRk = AppStartup.AuthRank Then
                        'File
                        If RankVersions(iLine) < asSdVr(iLine) Then
                            MessageBox.Show("プログラムのバージョンが古い為(E)" & vbCrLf & _
                                            "取込めません。" & vbCrLf & vbCrLf & _
                                            "最新にして下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return 0
                        End If
                    End If
            End Select
        Next

        '1.   MakeTime
        dtNow = System.DateTime.Now
        dtIni = System.DateTime.Parse(Utils.FormatDate12(stMkDt))
        Dim MgLiRead As SystemClock = New SystemClock
        dtServer = MgLiRead.GetTimeWithRetry(False, oErr)

        If dtServer <> DateTime.Parse("1970/01/01") Then


            ckRange = DateDiff(DateInterval.Day, dtNow, dtServer)

            If ckRange <> 0 Then

                iRet = RemoteFileSync.SendReport("12", stStc & "【不正】パソコン日付を操作して取り込もうとした。(N)~!", bj000.HelpUrlPart3, bj000.HelpUrlPart1, bj000.HelpUrlPart4, bj000.HelpUrlPart5, bj000.HelpUrlPart6, Nothing)

                MessageBox.Show("有効期間が経過しています。(N)" & vbCrLf & _
                                "念の為、パソコンの日付をチェックしてみて下さい。" & vbCrLf & vbCrLf & _
                                "有効期間= " & sFre, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -1

            End If
        Else
            fiTime = System.IO.File.GetLastWriteTime(stPath)
            fiASS = AppStartup.GetLatestFileDate(200)
            ckRangeL = DateDiff(DateInterval.Day, fiASS, dtNow)
            If ckRangeL < -3 Then
                iRet = RemoteFileSync.SendReport("12", stStc & "【不正】パソコン日付を操作して取り込もうとした。(F)~!", bj000.HelpUrlPart3, bj000.HelpUrlPart1, bj000.HelpUrlPart4, bj000.HelpUrlPart5, bj000.HelpUrlPart6, Nothing)

                MessageBox.Show("有効期間が経過しています。(F)" & vbCrLf & vbCrLf & _
                                "念の為、パソコンの日付をチェックしてみて下さい。" & vbCrLf & vbCrLf & _
                                "有効期間= " & sFre, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -1
            End If

        End If

        'v1.0.3.3
        stKgt = dtNow.ToString("yyMMdd")
        If Val(stKgt) > Val(sFre) Then
            iRet = RemoteFileSync.SendReport("12", stStc & "【不正】有効期間が過ぎて、取り込みを行った。有効期間=" & sFre & "~!", bj000.HelpUrlPart3, bj000.HelpUrlPart1, bj000.HelpUrlPart4, bj000.HelpUrlPart5, bj000.HelpUrlPart6, Nothing)

            MessageBox.Show("有効期間が過ぎています。" & vbCrLf & vbCrLf & _
                            "有効期間= " & sFre, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        Else
        End If

        If Not (stSrilCompanyID.Trim = AppSettings.ActiveOptions.PreProcessCommand.Trim) Then
            iRet = RemoteFileSync.SendReport("12", stStc & "【不正】企業コードが違います。Send=" & stSrilCompanyID & "  MyCode=" & AppSettings.ActiveOptions.PreProcessCommand.Trim & "~!", bj000.HelpUrlPart3, bj000.HelpUrlPart1, bj000.HelpUrlPart4, bj000.HelpUrlPart5, bj000.HelpUrlPart6, Nothing)

            MessageBox.Show("企業コードが異なっています。" & vbCrLf & vbCrLf & _
                            "送付= " & stSrilCompanyID & vbCrLf & _
                            "自分= " & AppSettings.ActiveOptions.PreProcessCommand, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        Else
        End If

        If fmVal = 0 Then
            AppSettings.ActiveOptions.SecondaryPath = stDst
            AppSettings.ActiveOptions.TertiaryPath = sFre
            AppSettings.ActiveOptions.ExtraPath = stMkDt
            AppSettings.SaveOptions(AppSettings.ActiveOptions)
        End If


        stLogin = ""

        frkLogin = New PasswordForm

        'パスワード確認用
        frkLogin.Title = "設定ファイル取込"
        frkLogin.Mode = 2
        frkLogin.ShowDialog()
        If frkLogin.Result > 0 Then
            stLogin = frkLogin.Password.Trim
            frkLogin.Dispose()
        Else
            frkLogin.Dispose()
            Return -1
        End If

        stLogin = Utils.RemoveSpaces(stLogin)


        If fmVal = 1 Or fmVal = 0 Then
        ElseIf fmVal = 2 Then
            MessageBox.Show("完了しました。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 1
        Else
            MessageBox.Show("操作コマンドエラー" & vbCrLf & vbCrLf & _
                            "OP= " & fmVal, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 1
        End If

        Cipher.InitKey(CipherKey, stLogin & KeySuffix)

        For iLine = 0 To asWk.Length - 1
            If asWk(iLine).Trim.IndexOf("Hdr:") = 0 Then

                asBase = asWk(iLine).Split(New String() {"^|"}, StringSplitOptions.None)

                If asBase.Length <> 2 Then
                    DeleteWorkFile(stBakPasspath)
                    AppSettings.IncrementFailCount(attempt, "T43Eaz4Yc")

                    MessageBox.Show("★ ファイルが壊れている為に、取り込めませんでした。1" & vbCrLf & vbCrLf & _
                                    "再度、やり直して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return -1
                Else

                    asBase(1) = Cipher.Decrypt(CipherKey, asBase(1), False, False)
                    asBaser = asBase(1).Split(New String() {"^|"}, StringSplitOptions.None)


                    If asBaser.Length <> 4 Then
                        iRet = RemoteFileSync.SendReport("11", stStc & "パスワードを間違えた。~!", bj000.HelpUrlPart3, bj000.HelpUrlPart1, bj000.HelpUrlPart4, bj000.HelpUrlPart5, bj000.HelpUrlPart6, Nothing)

                        DeleteWorkFile(stBakPasspath)
                        AppSettings.IncrementFailCount(attempt, "T43Eaz4Yc")
                        'パスワードだけ残す
                        AppSettings.ActiveOptions.SecondaryPath = stDst
                        AppSettings.ActiveOptions.TertiaryPath = sFre
                        AppSettings.ActiveOptions.ExtraPath = stMkDt
                        AppSettings.SaveOptions(AppSettings.ActiveOptions)

                        MessageBox.Show("★ パスワードが間違っているか？" & vbCrLf & _
                                        "・ ファイルが壊れている為に、" & vbCrLf & _
                                        "取り込めませんでした。2" & vbCrLf & vbCrLf & _
                                        "再度、やり直して下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return -1
                    End If
                End If
            End If

            If asWk(iLine).IndexOf("Hdr:CtCls") = 0 Then
                bi000.CustomerClass = Val(asBaser(3))
            End If

            If asWk(iLine).IndexOf("Hdr:CtCod") = 0 Then
                bi000.CustomerCode = asBaser(3)
            End If

            If asWk(iLine).IndexOf("Hdr:Title") = 0 Then
                bi000.Password = asBaser(3)
            End If

            If asWk(iLine).IndexOf("Hdr:Range") = 0 Then
                bi000.ValidDays = Val(asBaser(3))
            End If

            If asWk(iLine).IndexOf("Hdr:HelpURL") = 0 Then
                bi000.HelpUrl = asBaser(0) & "^|" & asBaser(1) & "^|" & asBaser(2) & "^|" & asBaser(3)
            End If

            If asWk(iLine).IndexOf("Hdr:Releasename") = 0 Then
                bi000.ReleaseName = asBaser(3)
            End If

            If asWk(iLine).IndexOf("Hdr:Releasekey") = 0 Then
                bi000.ReleaseKey = asBaser(3)
            End If

            If asWk(iLine).IndexOf("Hdr:SendCompanyID") = 0 Then
                bi000.SendCompanyId = asBaser(0) & "^|" & asBaser(1) & "^|" & asBaser(2) & "^|" & asBaser(3)
            End If

            If asWk(iLine).IndexOf("Hdr:SendSerialNumber") = 0 Then
                bi000.SendSerialNumber = asBaser(0) & "^|" & asBaser(1) & "^|" & asBaser(2) & "^|" & asBaser(3)
            End If

        Next

        If bi000.Password.Trim = "" Or bi000.ValidDays < 0 Then
            DeleteWorkFile(stBakPasspath)
            AppSettings.IncrementFailCount(attempt, "T43Eaz4Yc")

            MessageBox.Show("ファイルが壊れている為3" & vbCrLf & vbCrLf & _
                            "取り込めません。" & vbCrLf & vbCrLf & _
                            "注）再度、取り寄せて下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return -1
        ElseIf Val(stKgt) > bi000.ValidDays Then
            DeleteWorkFile(stBakPasspath)
            MessageBox.Show("有効期間が過ぎています。" & vbCrLf & vbCrLf & _
                            "取り込めません。" & vbCrLf & vbCrLf & _
                            "注）再度、取り寄せて下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return -1
        Else

        End If

        'より安全に
        If bi000.Password <> stLogin Then
            DeleteWorkFile(stBakPasspath)
            MessageBox.Show("パスワードが違います。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            System.Threading.Thread.Sleep(15000)
            AppSettings.IncrementFailCount(attempt, "T43Eaz4Yc")

            AppSettings.ActiveOptions.SecondaryPath = stDst
            AppSettings.ActiveOptions.TertiaryPath = sFre
            AppSettings.ActiveOptions.ExtraPath = stMkDt
            AppSettings.SaveOptions(AppSettings.ActiveOptions)
            Return -1
        Else
            '正しく取り込んだ場合は、失敗回数をリセット
            AppSettings.ResetAttemptState(attempt, "T43Eaz4Yc")
        End If

        'v1.0.2.0 顧客区分のチェック
        If 1 = ArchiveApi.GetModeStore() And bi000.CustomerClass > ArchiveApi.GetModeStore() Then
            DeleteWorkFile(stBakPasspath)
            MessageBox.Show("このファイルは、顧客区分が違う為、" & vbCrLf & _
                            "取り込めません。" & vbCrLf & vbCrLf & _
                            "ファイルの区分：" & bi000.CustomerClass & vbCrLf & _
                            "システムの区分：" & 1, "", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return -1
        Else
        End If


        If bi000.CustomerClass > ArchiveApi.GetModeStore() Then
            If bi000.CustomerCode = "1" Then
            Else
                DeleteWorkFile(stBakPasspath)
                MessageBox.Show("別システムの設定ファイルは取り込めません。" & vbCrLf & vbCrLf & _
                                "ファイルの区分：" & bi000.CustomerCode & vbCrLf & _
                                "システムの区分：" & "1", "", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Return -1
            End If
        End If


        'v1.0.2.2
        If bi000.ReleaseKey.Trim <> "" Then
            iRet = LicenseModule.SaveRegistration(bi000.ReleaseName.Trim, bi000.ReleaseKey.Trim)
        Else
        End If

        If bi000.HelpUrl.Trim <> "" Then
            iRet = SaveHelpUrl(bi000.HelpUrl.Trim)
        Else
        End If

        If bi000.SendCompanyId.Trim <> "" Then
            iRet = SaveSendInfo(bi000.SendCompanyId.Trim)
        Else
        End If

        If bi000.SendSerialNumber.Trim <> "" Then
            iRet = SaveSendInfo(bi000.SendSerialNumber.Trim)
        Else
        End If

        If applySettings Then

            iCnt = 0
            For iLine = 0 To asWk.Length - 1
                asWk(iLine) = asWk(iLine).Trim
                If (asWk(iLine).Trim.IndexOf("Hdr:") = 0 Or asWk(iLine).Trim.IndexOf("//") = 0) Or (asWk(iLine).Trim = "") Then
                Else

                    asBase = asWk(iLine).Split(New String() {"^|"}, StringSplitOptions.None)

                    If asBase.Length <> 2 Then

                        DeleteWorkFile(stBakPasspath)

                        MessageBox.Show("ファイルが壊れている為4" & vbCrLf & vbCrLf & _
                                        "取り込めません。" & vbCrLf & vbCrLf & _
                                        "注）再度、取り寄せて下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return -1
                    Else

                        asBase(1) = Cipher.Decrypt(CipherKey, asBase(1), False, False)
                        asBaser = asBase(1).Split(New String() {"^|"}, StringSplitOptions.None)

                        If asBaser.Length <> 4 Then
                            MessageBox.Show("ファイルが壊れている為5" & vbCrLf & vbCrLf & _
                                            "取り込めません。" & vbCrLf & vbCrLf & _
                                            "注）再度、取り寄せて下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)

                            DeleteWorkFile(stBakPasspath)
                            Return -1
                        End If

                    End If

                    If asBaser(2).Trim = "8aXGxhSy" Or asBaser(2).Trim = "7Kj08TJj" Or asBaser(2).Trim = "Qwx45tHmn" Or _
                    asBaser(2).Trim = "DaHgopB" Or asBaser(2).Trim = "Mn9P1LmJY980WC" Or asBaser(2).Trim = "trEcZf2h6Du0r1" Or _
                    asBaser(2).Trim = "7M9VDaHgo" Or asBaser(2).Trim = "Z26Du01Www" Or asBaser(2).Trim = "VW8hKW0Y_0L" Or _
                       asBaser(2).Trim = "3_lMzEBVT5uA" Or asBaser(2).Trim = "Ym_3weJ8JmFlMM" Then

                        sWk2 = ""

                        If asBaser(1).Trim <> "4LIbL9F_Nt" Then
                            sWk2 = TextCipher.EncryptTableText(asBaser(1).Trim, "")
                        Else
                            sWk2 = asBaser(1).Trim
                        End If

                        iRet = AppStartup.Registry.WriteSetting("Fcode", asBaser(0).Trim, sWk2, asBaser(2).Trim, Cipher.Encrypt(AppSettings.CipherState, asBaser(3).Trim))

                        Dim iLn As Integer
                        Dim blLg As Boolean = False
                        For iLn = 0 To stLoginNames.Length - 1
                            If stLoginNames(iLn) = asBaser(1).Trim() Then
                                blLg = True
                                Exit For
                            Else
                            End If
                        Next

                        If asBaser(1).Trim <> "4LIbL9F_Nt" Then
                            If blLg Then

                            Else
                                '登録に含まれない場合のみ
                                ReDim Preserve stLoginNames(iCnt)
                                stLoginNames(iCnt) = asBaser(1).Trim
                                AppSettings.SaveIntSetting(asBaser(1).Trim, 7)
                                iCnt += 1
                            End If
                        Else
                        End If

                    Else
                        iRet = AppStartup.Registry.WriteSetting("Fcode", asBaser(0).Trim, asBaser(1).Trim, asBaser(2).Trim, asBaser(3).Trim)
                    End If

                End If
            Next

            ArchiveHelper.RemoveItems(AppSettings.ActiveOptions, stLoginNames)
            ArchiveHelper.Normalize(AppSettings.ActiveOptions)


            AppSettings.ActiveOptions.SecondaryPath = stDst
            AppSettings.ActiveOptions.TertiaryPath = sFre
            AppSettings.ActiveOptions.ExtraPath = stMkDt
            AppSettings.SaveOptions(AppSettings.ActiveOptions)

        Else

        End If

        DeleteWorkFile(stBakPasspath)

        AppSettings.ActiveOptions.SecondaryPath = ""
        AppSettings.ActiveOptions.TertiaryPath = ""
        AppSettings.ActiveOptions.ExtraPath = ""
        AppSettings.SaveOptions(AppSettings.ActiveOptions)

        MessageBox.Show("完了しました。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Return 1

    End Function

    Private Function SaveHelpUrl(ByVal stText As String) As Integer
        If stText.Trim = "" Then
            Return 0
        Else
        End If
        Dim asBase() As String

        asBase = stText.Split(New String() {"^|"}, StringSplitOptions.None)
        SaveHelpUrl = 0
        SaveHelpUrl = AppStartup.Registry.WriteSetting("Fcode", asBase(0).Trim, asBase(1).Trim, asBase(2).Trim, asBase(3).Trim)
        Return SaveHelpUrl
    End Function

    Private Function SaveSendInfo(ByVal stText As String) As Integer
        If stText.Trim = "" Then
            Return 0
        Else
        End If
        Dim asBase() As String

        asBase = stText.Split(New String() {"^|"}, StringSplitOptions.None)
        SaveSendInfo = 0

        SaveSendInfo = AppSettings.WriteSetting(asBase(0).Trim, asBase(1).Trim, asBase(2).Trim, asBase(3).Trim)
        Return SaveSendInfo
    End Function


    Private Function BuildBody(ByRef destNames() As String, ByRef setOptions As PasswordSetOptions) As String

        Dim stDate As String


        Dim dtDt As DateTime
        dtDt = DateTime.Now
        dtDt = dtDt.AddDays(setOptions.ValidDays)
        stDate = dtDt.ToString("yyMMdd")

        Dim stWk As String = ""

        stWk += EncryptLine("Hdr:CtCls", "nQ7Kj0", "nQ7Kj0", "UG8DSluXPQf", 1.ToString) & vbCrLf
        stWk += EncryptLine("Hdr:CtCod", "nQ7Kj0", "nQ7Kj0", "SmHIYogu2H", "1") & vbCrLf
        stWk += EncryptLine("Hdr:Title", "nQ7Kj0", "nQ7Kj0", "7Kj08TJj", setOptions.Password.Trim) & vbCrLf
        stWk += EncryptLine("Hdr:Range", "nQ7Kj0", "nQ7Kj0", "ygzkSu7M9VDaHgopBz", stDate) & vbCrLf
        If setOptions.HelpUrl.Trim <> "" Then
            stWk += EncryptLine("Hdr:HelpURL", "nQ7Kj0", "dQihBeX7dW", "HelpURL", setOptions.HelpUrl.Trim) & vbCrLf
        End If

        If ReleaseKeyFlag.Trim = "1" Then
            If setOptions.ReleaseKey.Trim <> "" Then
                stWk += EncryptLine("Hdr:Releasename", "nQ7Kj0", "nQ7Kj0", "nQ7Kj0", setOptions.ReleaseName.Trim) & vbCrLf
                stWk += EncryptLine("Hdr:Releasekey", "nQ7Kj0", "nQ7Kj0", "nQ7Kj0", setOptions.ReleaseKey.Trim) & vbCrLf
            End If

            If setOptions.SendCompanyId.Trim <> "" Then
                stWk += EncryptLine("Hdr:SendCompanyID", "nQ7Kj0", "nQ7Kj0", "crVW2K8CmR", setOptions.SendCompanyId.Trim) & vbCrLf
            End If

            If setOptions.SendSerialNumber.Trim <> "" Then
                stWk += EncryptLine("Hdr:SendSerialNumber", "nQ7Kj0", "nQ7Kj0", "Y1oZytUN3ztJUDG", setOptions.SendSerialNumber.Trim) & vbCrLf
            End If
        Else
        End If

        Dim iCu As Integer
        Dim rkYb As AppSettings.CodeEntry
        For iCu = 0 To destNames.Length - 1
            rkYb = New AppSettings.CodeEntry

            AppSettings.LoadEntry(destNames(iCu), rkYb)
            If rkYb.EntryCode.Trim = "" Or rkYb.EntryCode.Trim = "標準設定" Or rkYb.CmpTool >= 7 Then
                MessageBox.Show("この設定は、ロックされているか、" & vbCrLf & _
                                "標準設定の為、出力できません。" & vbCrLf & vbCrLf & _
                                "設定名= " & rkYb.EntryCode & vbCrLf & "", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else

                stWk += EncryptLine("Bdy:" & rkYb.EntryCode & ":Name    ", "I8aXGxhS", rkYb.EntryCode, "8aXGxhSy", rkYb.EntryCode.Trim) & vbCrLf
                stWk += EncryptLine("Bdy:" & rkYb.EntryCode & ":SetData1", "I8aXGxhS", rkYb.EntryCode, "7Kj08TJj", rkYb.PasswordText.Trim) & vbCrLf
                stWk += EncryptLine("Bdy:" & rkYb.EntryCode & ":SetData2", "I8aXGxhS", rkYb.EntryCode, "Qwx45tHmn", rkYb.PasswordExtra.Trim) & vbCrLf
                stWk += EncryptLine("Bdy:" & rkYb.EntryCode & ":codetype", "I8aXGxhS", rkYb.EntryCode, "DaHgopB", rkYb.CmpMode.ToString) & vbCrLf
                stWk += EncryptLine("Bdy:" & rkYb.EntryCode & ":Exp_date", "I8aXGxhS", rkYb.EntryCode, "Mn9P1LmJY980WC", rkYb.ExpiryDate.ToString) & vbCrLf
                stWk += EncryptLine("Bdy:" & rkYb.EntryCode & ":order   ", "I8aXGxhS", rkYb.EntryCode, "7M9VDaHgo", rkYb.CheckCount.ToString) & vbCrLf
                stWk += EncryptLine("Bdy:" & rkYb.EntryCode & ":Customiz", "I8aXGxhS", rkYb.EntryCode, "trEcZf2h6Du0r1", rkYb.CmpFlag.ToString) & vbCrLf

                If rkYb.EntryCode.Trim = setOptions.DefaultDestName Then
                    stWk += EncryptLine("Bdy:DefaultDest:Name    ", "Rd60VYZMrcubj", "4LIbL9F_Nt", "VW8hKW0Y_0L", rkYb.EntryCode.Trim) & vbCrLf
                    stWk += EncryptLine("Bdy:DefaultDest:codetype", "Rd60VYZMrcubj", "4LIbL9F_Nt", "3_lMzEBVT5uA", rkYb.CmpMode.ToString) & vbCrLf
                    stWk += EncryptLine("Bdy:DefaultDest:AskStart", "Rd60VYZMrcubj", "4LIbL9F_Nt", "Ym_3weJ8JmFlMM", "1") & vbCrLf
                Else
                End If

            End If
        Next

        Return stWk
    End Function


    Private Function EncryptLine(ByVal stCd As String, ByVal stY As String, ByVal std As String, ByVal sAx As String, ByVal stUk As String) As String
        Dim stPlai As String

        stPlai = stY.Trim & "^|" & std.Trim & "^|" & sAx.Trim & "^|" & stUk.Trim

        Return Utils.TruncateToByteLength(stCd.Trim & "                                          ", 30, Nothing) & "^|" & Cipher.Encrypt(CipherKey, stPlai)
    End Function


    'パスワード作成用*********************************************************
    '                                     0=数字のみ 1=数字＋小文字　2=数字＋小文字＋大文字
    Public Function GenerateRandomPassword(Optional ByVal bze As Integer = 4, _
                        Optional ByVal bij As Integer = 0) As String

        Dim ran As New System.Security.Cryptography.RNGCryptoServiceProvider
        Dim abBuf(3) As Byte

        Dim mButtonRN As Integer
        Dim getRNo As Integer
        Dim asTmp As Integer
        Dim stMgfv As String = ""

        mButtonRN = 0           '作成した乱数を何文字追加したかを示す変数
        getRNo = 0
        asTmp = 0

        mButtonRN = 0
        Do
            ran.GetBytes(abBuf)
            getRNo = 48 + CInt(BitConverter.ToUInt32(abBuf, 0) Mod 74UI)
            '数字
            If getRNo >= 48 And getRNo <= 57 Then
                stMgfv = stMgfv & Chr(getRNo)
                mButtonRN = mButtonRN + 1
            End If
            '小文字
            If getRNo >= 97 And getRNo <= 122 _
            AndAlso (bij = 1 Or bij = 2) Then
                stMgfv = stMgfv & Chr(getRNo)
                mButtonRN = mButtonRN + 1
            End If
            If getRNo >= 65 And getRNo <= 90 _
            AndAlso bij = 2 Then
                stMgfv = stMgfv & Chr(getRNo)
                mButtonRN = mButtonRN + 1
            End If

        Loop Until mButtonRN >= bze
        Return stMgfv

    End Function


End Module
