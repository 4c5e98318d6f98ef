''' <summary>
''' Declares no members, so anything built on it supplies all its own behavior.
''' </summary>
Public Class ArchiveBase

End Class
