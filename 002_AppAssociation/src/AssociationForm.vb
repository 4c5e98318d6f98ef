''' <summary>
''' Lets the user associate or unassociate the .Fx and .Zip extensions with an executable whose path
''' arrives as the first command-line argument. Load stores that path in PrmAppFileName and sets
''' default check box states. RunButton_Click then calls RegisterFileType or UnregisterFileType
''' under HKEY_CLASSES_ROOT for each checked box in a fixed order, stopping at the first failure.
''' Both functions derive the type key name from the executable's ProductName, so removal must be
''' given the same executable as registration to reach the same key. Closing the form by any route
''' ends the whole process.
''' </summary>
Public Class AssociationForm

    ''' <summary>
    ''' These are the extension keys this form handles, and UnregisterFileType scans exactly these
    ''' two to decide whether the type key is still referenced.
    ''' </summary>
    Const Prm_Fx As String = ".Fx"
    Const Prm_Zip As String = ".Zip"

    ''' <summary>
    ''' Path of the executable being associated; Load copies it from the command line and it is
    ''' passed unchanged into both registry functions.
    ''' </summary>
    Dim PrmAppFileName As String = ""
    ''' <summary>
    ''' Stored as the default value of the type key, which is the description of the file type.
    ''' </summary>
    Dim AppDescription As String = "アプリケーション (.exe)"

    Private Sub AssociationForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = True                                         '最前面表示

        Dim sw As Integer = SystemInformation.WorkingArea.Width   'デスクトップの幅取得
        Dim sh As Integer = SystemInformation.WorkingArea.Height  'デスクトップの高さ取得
        ' Centres the form in the working area; CInt rounds half to even, so a 1921-wide area and
        ' a 400-wide form give 760.5, which becomes 760.
        Me.Location = New Point(CInt((sw - Me.Width) / 2), CInt((sh - Me.Height) / 2))

        ' By default both extensions are associated and neither is removed.
        Me.FxAssocCheckBox.Checked = True
        Me.ZipAssocCheckBox.Checked = True
        Me.FxUnassocCheckBox.Checked = False
        Me.ZipUnassocCheckBox.Checked = False

        ' Element 0 is this program's own path, so a single element means no target executable was
        ' passed, and End then stops the process before the form appears.
        Dim sCommands As String() = Environment.GetCommandLineArgs()
        If sCommands.Length <= 1 Then
            MessageBox.Show("このプログラムは" + ControlChars.CrLf + _
                            ControlChars.CrLf + "単独では起動できません。", _
                            "", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            End
        End If

        ' Only the first argument is used; any further arguments are ignored.
        PrmAppFileName = sCommands(1)

    End Sub

    ''' <summary>
    ''' End terminates the process on every close, whether it comes from the close box, ExitButton
    ''' or the end of RunButton_Click.
    ''' </summary>
    Private Sub AssociationForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        End

    End Sub

    Private Sub RunButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunButton.Click


        ' The steps run in the order register .Fx, register .Zip, unregister .Fx, unregister .Zip.
        ' The first -1 shows the error and exits, which keeps earlier registry changes and skips
        ' later ones. Checking both boxes for one extension therefore registers it and then
        ' removes it again.
        Dim Result As Integer = 0

        If Me.FxAssocCheckBox.Checked Then
            Result = RegisterFileType(Prm_Fx, PrmAppFileName, AppDescription)
            If Result < 0 Then
                ' This same message appears for any exception the function caught, whatever its
                ' cause.
                MessageBox.Show("関連付 失敗" + ControlChars.CrLf + _
                                ControlChars.CrLf + "操作を行う権限がありません。", _
                                "", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
                Exit Sub
            End If
        End If


        If Me.ZipAssocCheckBox.Checked Then
            Result = RegisterFileType(Prm_Zip, PrmAppFileName, AppDescription)
            If Result < 0 Then
                MessageBox.Show("関連付 失敗" + ControlChars.CrLf + _
                                ControlChars.CrLf + "操作を行う権限がありません。", _
                                "", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
                Exit Sub
            End If
        End If


        If Me.FxUnassocCheckBox.Checked Then
            Result = UnregisterFileType(Prm_Fx, PrmAppFileName)
            If Result < 0 Then
                MessageBox.Show("関連付 失敗" + ControlChars.CrLf + _
                                ControlChars.CrLf + "操作を行う権限がありません。", _
                                "", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
                Exit Sub
            End If
        End If


        If Me.ZipUnassocCheckBox.Checked Then
            Result = UnregisterFileType(Prm_Zip, PrmAppFileName)
            If Result < 0 Then
                MessageBox.Show("関連付 失敗" + ControlChars.CrLf + _
                                ControlChars.CrLf + "操作を行う権限がありません。", _
                                "", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
                Exit Sub
            End If
        End If


        ' This is reached only when every checked step returned 1.
        MessageBox.Show("完了しました。" + ControlChars.CrLf + _
                        ControlChars.CrLf + "終了します。" + ControlChars.CrLf + _
                        ControlChars.CrLf + "注）設定を有効にする為に、" + ControlChars.CrLf + "      再起動して下さい。", _
                        "", _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Information)

        Me.Close()

    End Sub

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click

        Me.Close()

    End Sub


    ' ファイルの関連付（ Fxファイル、Zip圧縮ファイル ）
    ' Prm_Ext           : 拡張子
    ' PrmAppFileName    : 関連付対象となるアプリケーション
    ' AppDescription    : アプリケーションの説明
    ' return            : 成功=1 , 失敗=-1
    Public Function RegisterFileType(ByVal Prm_Ext As String, _
                                     ByVal PrmAppFileName As String, _
                                     ByVal AppDescription As String) As Integer


        Try

            ' A missing leading dot is added, so "Zip" becomes ".Zip"; an empty string makes
            ' Substring throw, and the function then returns -1.
            If (Prm_Ext.Substring(0, 1) <> ".") Then
                Prm_Ext = "." + Prm_Ext
            End If

            ' This throws if the executable does not exist, which also ends in -1.
            Dim infoFile As System.Diagnostics.FileVersionInfo = _
                    System.Diagnostics.FileVersionInfo.GetVersionInfo(PrmAppFileName)

            Dim AppName As String = infoFile.ProductName

            ' For a ProductName of "Foo" the type key is "Foo.0". Both extensions point at this
            ' same key, so unregistering one keeps the key while the other still uses it.
            Dim FileTypeName As String = AppName + ".0"


            ' For C:\Tools\App.exe this gives "C:\Tools\App.exe" "%1". Both paths are quoted so
            ' that spaces survive, and the shell replaces %1 with the path of the opened file.
            Dim CommandLine As String = """" + PrmAppFileName + """" + " " + """%1"""
            Dim SubKeyName_shell As String = "open"
            Dim SubKey_shell As String
            Dim Description As String = AppName + "で開く(&O)"

            Dim IconFile As String = PrmAppFileName
            Dim IconNumber As Integer = 0
            Dim SubKey_IconFile As String

            Dim Microsoft_Win32_Registry As Microsoft.Win32.RegistryKey
            Dim Microsoft_Win32_RegistryKey As Microsoft.Win32.RegistryKey
            Dim Microsoft_Win32_RegistryKey_Sh As Microsoft.Win32.RegistryKey
            Dim Microsoft_Win32_RegistryKey_ShC As Microsoft.Win32.RegistryKey
            Dim Microsoft_Win32_RegistryKey_IC As Microsoft.Win32.RegistryKey


            ' Keys are written in sequence: the extension's default value names the type, the type
            ' key holds the description, shell\open holds the menu text and shell\open\command
            ' holds the command line. CreateSubKey opens a key that already exists, so running
            ' this again overwrites the values instead of failing.
            Microsoft_Win32_Registry = Microsoft.Win32.Registry.ClassesRoot
            Microsoft_Win32_RegistryKey = Microsoft_Win32_Registry.CreateSubKey(Prm_Ext)
            Microsoft_Win32_RegistryKey.SetValue("", FileTypeName)
            Microsoft_Win32_RegistryKey.Close()

            Microsoft_Win32_RegistryKey = Microsoft_Win32_Registry.CreateSubKey(FileTypeName)
            Microsoft_Win32_RegistryKey.SetValue("", AppDescription)
            Microsoft_Win32_RegistryKey.Close()

            SubKey_shell = FileTypeName + "\shell\" + SubKeyName_shell
            Microsoft_Win32_RegistryKey_Sh = Microsoft_Win32_Registry.CreateSubKey(SubKey_shell)
            Microsoft_Win32_RegistryKey_Sh.SetValue("", Description)
            Microsoft_Win32_RegistryKey_Sh.Close()

            SubKey_shell = _
                        FileTypeName + "\shell\" + SubKeyName_shell + "\command"
            Microsoft_Win32_RegistryKey_ShC = _
                        Microsoft_Win32_Registry.CreateSubKey(SubKey_shell)
            Microsoft_Win32_RegistryKey_ShC.SetValue("", CommandLine)
            Microsoft_Win32_RegistryKey_ShC.Close()

            SubKey_IconFile = FileTypeName + "\DefaultIcon"
            Microsoft_Win32_RegistryKey_IC = _
                        Microsoft_Win32_Registry.CreateSubKey(SubKey_IconFile)
            ' Index 0 selects the first icon in the executable, giving for example
            ' "C:\Tools\App.exe,0".
            Microsoft_Win32_RegistryKey_IC.SetValue("", IconFile + "," + IconNumber.ToString())
            Microsoft_Win32_RegistryKey_IC.Close()

            Return (1)

        Catch ex As Exception

            ' Any exception from any step returns -1, and keys written before that step remain.
            Return (-1)

        End Try

    End Function


    ' ファイルの関連付削除（ Fxファイル、Zip圧縮ファイル ）
    ' Prm_Ext           : 拡張子
    ' PrmAppFileName    : 関連付対象となるアプリケーション
    ' return            : 成功=1 , 失敗=-1
    Public Function UnregisterFileType(ByVal Prm_Ext As String, _
                                       ByVal PrmAppFileName As String) As Integer


        Try

            If (Prm_Ext.Substring(0, 1) <> ".") Then
                Prm_Ext = "." + Prm_Ext
            End If


            Dim infoFile As System.Diagnostics.FileVersionInfo = _
                    System.Diagnostics.FileVersionInfo.GetVersionInfo(PrmAppFileName)

            Dim AppName As String = infoFile.ProductName
            ' This name must be built exactly as in RegisterFileType, or a different key would be
            ' checked and deleted.
            Dim FileTypeName As String = AppName + ".0"


            ' DeleteSubKeyTree throws when the key does not exist, so removing an extension that
            ' was never registered returns -1.
            Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree(Prm_Ext)

            ' The type key is shared, so it is kept while another extension still points at it.
            Dim TypeInUse As Boolean = False
            ' The extension deleted just above opens as Nothing and is skipped, so only the other
            ' constant can mark the type as in use; no extensions besides these two are checked.
            For Each OtherExt As String In New String() {Prm_Fx, Prm_Zip}
                Dim OtherKey As Microsoft.Win32.RegistryKey = _
                        Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(OtherExt)
                If OtherKey IsNot Nothing Then
                    ' CStr of a missing default value gives Nothing, which never equals
                    ' FileTypeName.
                    If String.Equals(CStr(OtherKey.GetValue("")), FileTypeName, StringComparison.OrdinalIgnoreCase) Then
                        TypeInUse = True
                    End If
                    OtherKey.Close()
                End If
            Next
            If Not TypeInUse Then
                Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree(FileTypeName)
            End If


            Return (1)

        Catch ex As Exception

            ' If deleting the type key throws, the extension key is already gone but -1 is still
            ' returned.
            Return (-1)

        End Try

    End Function

End Class
