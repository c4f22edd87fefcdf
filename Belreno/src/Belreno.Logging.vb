' Fields of the main form that DebugLogger reads.
Partial Public Class Belreno

    Public DebugLogger As Boolean = False

    ''' <summary>
    ''' ProgramSubFolder is appended directly with no separator added, and the settings and debug file
    ''' names are appended the same way.
    ''' </summary>
    Public DocumentsFolder As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & ProgramSubFolder

End Class
