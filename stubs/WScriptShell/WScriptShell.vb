''' <summary>
''' STAND-IN (stub) for the Windows shell's "WScript.Shell" COM object, which this platform lacks.
''' CreateObject("WScript.Shell") finds this class by its ProgId. It holds only what
''' FileManager.CreateShortcut calls: CreateShortcut(path) gives a shortcut whose Save writes the
''' values set on it to that path as plain text, one "Name=value" per line (not the .lnk format).
''' As with the shell, Save needs the folder to exist.
''' </summary>
<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WScriptShell

    Public Function CreateShortcut(ByVal path As String) As WshShortcut
        Return New WshShortcut(path)
    End Function

End Class

''' <summary>STAND-IN: the shortcut that WScriptShell.CreateShortcut gives.</summary>
Public Class WshShortcut

    Private ReadOnly m_Path As String

    Public Property TargetPath As String
    Public Property Description As String
    Public Property IconLocation As String
    Public Property WorkingDirectory As String
    Public Property WindowStyle As Integer
    Public Property Arguments As String

    Friend Sub New(ByVal path As String)
        m_Path = path
    End Sub

    Public Sub Save()
        System.IO.File.WriteAllLines(m_Path, {
            "TargetPath=" & TargetPath,
            "Description=" & Description,
            "IconLocation=" & IconLocation,
            "WorkingDirectory=" & WorkingDirectory,
            "WindowStyle=" & WindowStyle,
            "Arguments=" & Arguments})
    End Sub

End Class
