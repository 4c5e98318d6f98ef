' Registers and removes the .Fx/.Zip associations through AssociationForm against the Mono
' registry that .ci/run points at a temporary folder (MONO_CFG_DIR, HOME).
Public Class AssociationFormTests

    Private Shared Function TargetExe() As String
        Return GetType(App.Association.AssociationForm).Assembly.Location
    End Function

    <Fact>
    Public Sub RegisterThenUnregisterWritesAndRemovesTheShellKeys()
        Using form As New App.Association.AssociationForm
            Dim exe As String = TargetExe()
            Dim typeName As String = Diagnostics.FileVersionInfo.GetVersionInfo(exe).ProductName & ".0"
            Assert.Equal(1, form.RegisterFileType("Fx", exe, "アプリケーション (.exe)"))
            Assert.Equal(1, form.RegisterFileType(".Zip", exe, "アプリケーション (.exe)"))
            Using key = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(".Fx")
                Assert.Equal(typeName, key.GetValue(""))
            End Using
            Using key = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(typeName & "\shell\open\command")
                Assert.Equal("""" & exe & """ ""%1""", key.GetValue(""))
            End Using
            Assert.Equal(1, form.UnregisterFileType(".Fx", exe))
            Assert.Null(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(".Fx"))
            Assert.NotNull(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(".Zip"))
            ' The shared type key stays while .Zip points at it, and goes with the second removal.
            Assert.NotNull(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(typeName))
            Assert.Equal(1, form.UnregisterFileType(".Zip", exe))
            Assert.Null(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(".Zip"))
            Assert.Null(Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(typeName))
        End Using
    End Sub

    <Fact>
    Public Sub AMissingProgramOrExtensionFails()
        Using form As New App.Association.AssociationForm
            Assert.Equal(-1, form.RegisterFileType(".Fx", "/tmp/no-such-program.exe", ""))
            Assert.Equal(-1, form.RegisterFileType("", TargetExe(), ""))
            Assert.Equal(-1, form.UnregisterFileType(".NotThere", TargetExe()))
        End Using
    End Sub

End Class
