Public Class CommandLineTests

    Friend Shared Function Options(mode As Integer, partner As String, files As String(), outFolder As String) As AppSettings.ExtraOptions
        ' The values ParseCommandLine gives for "/E|/D /P<partner> /1<outFolder> /2memo files..."
        Return New AppSettings.ExtraOptions With {.LicenseVersion = mode, .LicenseName = partner, .LicenseOwner = "", .LicenseKey = "",
            .LicenseFlags = 3, .ProductName = outFolder, .ProductEdition = "memo", .FeatureList = files, .MaxUsers = 20, .Comment = ""}
    End Function

    ''' <summary>/E then /D with a partner whose passwords are stored: AES zip into /1, extracted into another /1.</summary>
    <Fact>
    Public Sub EncryptThenDecryptForAStoredPartner()
        WithPartner("Hanako'2402", 2, "pw-secret-2",
            Sub(dir)
                Dim encrypt = Options(1, "Hanako", {dir & "/doc.txt"}, dir & "/enc")
                Assert.Equal(1, AppStartup.RunCommandLineMode(encrypt))
                Dim zip = dir & "/enc/doc.Zip"
                Assert.Equal(1, AppStartup.CheckArchiveType(zip))

                Dim decrypt = Options(2, "Hanako", {zip}, dir & "/dec")
                Assert.Equal(1, AppStartup.RunCommandLineMode(decrypt))
                Assert.Equal("秘密の内容 Hanako'2402", ExtractedText(dir & "/dec"))
            End Sub)
    End Sub

    ''' <summary>No partner or password, or no files give a negative exit code and no output (an unknown partner: StartupJobsTests).</summary>
    <Fact>
    Public Sub NoPartnerOrNoFilesFail()
        WithPartner("Hanako'2402", 2, "pw-secret-2",
            Sub(dir)
                Assert.True(AppStartup.RunCommandLineMode(Options(1, "", {dir & "/doc.txt"}, dir & "/enc")) < 0)
                Assert.True(AppStartup.RunCommandLineMode(Options(2, "Hanako", Nothing, dir & "/enc")) < 0)
                Assert.False(IO.Directory.Exists(dir & "/enc"))
            End Sub)
    End Sub

End Class
