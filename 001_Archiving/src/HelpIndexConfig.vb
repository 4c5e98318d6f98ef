' Lets the user choose where the help-file index is fetched from, using a ProxySettingsForm
' preloaded from five AppSettings.ActiveOptions fields. On registration the dialog values go both
' to the caller's ByRef arguments and back into those options, which are then saved for the next
' start. A -9 outcome clears all of them and stores -9 as the server number.
Option Explicit On
Option Strict On

Module HelpIndexConfig
    '-----------------------------------------------------------------------
    '	機能  :  ヘルプファイル索引の取得先設定
    '	返値  :  1=登録
    '  　　  :  -9=取得しない
    '  　　  :  -1=取消
    '-----------------------------------------------------------------------
    Public Function EditHelpIndexSettings(ByRef SrvNo As Integer,
                                          ByRef HelpURLHost As String,
                                          ByRef HelpURLFilNm As String,
                                          ByRef HelpFNm_Ext As String,
                                          ByRef HelpFNm_Zip As String) As Integer


        Dim strMsg As String

        Dim locV As New ProxySettingsForm

        Dim locRturn As Integer = 0

        '---
        strMsg = "ヘルプファイルの索引を、" & vbNewLine &
                 "インターネットから動的に取得しないようにします。" & vbNewLine &
                 "注）プログラムを更新しない場合、" & vbNewLine &
                 "      ヘルプの内容が少し古くなる可能性があります。"

        locV._noUseMessage = strMsg
        ' Each option pairs with one dialog property, and both branches below write back with the
        ' same pairing, so any change to a pairing must be made in all three places.
        locV.Result = AppSettings.ActiveOptions.SelectedIndex
        locV.ProxyAddress = AppSettings.ActiveOptions.LaunchArgs
        locV.LoginId = AppSettings.ActiveOptions.StartupScript
        locV.Password = AppSettings.ActiveOptions.ShellMenuText
        locV.NoProxyList = AppSettings.ActiveOptions.ShellMenuCommand

        locV.ShowDialog()
        ' Any positive ResultCode counts as registration and is returned as 1.
        If locV.ResultCode > 0 Then '-- 登録値を返す
            SrvNo = locV.Result
            HelpURLHost = locV.ProxyAddress
            HelpURLFilNm = locV.LoginId
            HelpFNm_Ext = locV.Password
            HelpFNm_Zip = locV.NoProxyList

            '--- 次回、Startのために 
            AppSettings.ActiveOptions.SelectedIndex = SrvNo
            AppSettings.ActiveOptions.LaunchArgs = HelpURLHost
            AppSettings.ActiveOptions.StartupScript = HelpURLFilNm
            AppSettings.ActiveOptions.ShellMenuText = HelpFNm_Ext
            AppSettings.ActiveOptions.ShellMenuCommand = HelpFNm_Zip

            Call AppSettings.SaveOptions(AppSettings.ActiveOptions)

            locV.Dispose()
            Return 1

        ElseIf locV.ResultCode = -9 Then
            ' The ByRef values are cleared along with the stored options, so the caller and the
            ' saved settings agree.
            SrvNo = -9
            HelpURLHost = ""
            HelpURLFilNm = ""
            HelpFNm_Ext = ""
            HelpFNm_Zip = ""

            '--- 次回、Startのために 
            AppSettings.ActiveOptions.SelectedIndex = SrvNo
            AppSettings.ActiveOptions.LaunchArgs = ""
            AppSettings.ActiveOptions.StartupScript = ""
            AppSettings.ActiveOptions.ShellMenuText = ""
            AppSettings.ActiveOptions.ShellMenuCommand = ""

            Call AppSettings.SaveOptions(AppSettings.ActiveOptions)

            locV.Dispose()
            Return -9
        End If

        ' Zero or any negative code other than -9 returns -1, with nothing saved and the ByRef
        ' arguments unchanged.
        locV.Dispose()
        Return -1
    End Function

End Module
