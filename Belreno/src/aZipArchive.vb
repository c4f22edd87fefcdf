' Wraps one zip archive path, held in ZipArchiveFileName, which CreateZipArchive or LoadZipArchive
' must set before the add and extract methods are used. Each method opens the archive afresh
' inside a Using block and closes it before returning, so no handle is kept between calls. Files
' are added flat under their bare file names and read back by exact name or by extension.
' GetFileInZipArchive and TestForZipArchive take their own path and ignore the stored one.
' CreateZipArchive and AddFileToZipArchive log failures and go on, while the extract methods let
' exceptions reach the caller.
Option Compare Text
Option Explicit On
Imports System.IO
Imports System.IO.Compression
Public Class aZipArchive

    Private ZipArchiveFileName As String
    ' Hidden strings: each is an opaque token, its own name.
    Private Const lev1c3718818880a As String = "lev1c3718818880a"
    Private Const lev1c4ec622eebc As String = "lev1c4ec622eebc"
    Private Const lev1c5a757e56b6 As String = "lev1c5a757e56b6"
    Private Const lev1c61105719a6 As String = "lev1c61105719a6"
    Private Const lev1c6ae4f5e3f3 As String = "lev1c6ae4f5e3f3"
    Private Const lev1c7159a9e1f6 As String = "lev1c7159a9e1f6"
    Private Const lev1c7719ebff45 As String = "lev1c7719ebff45"
    Private Const lev1c7f3b93a68b As String = "lev1c7f3b93a68b"
    Private Const lev1e2cf9ced214 As String = "lev1e2cf9ced214"
    Private Const lev1e837bdc21f8 As String = "lev1e837bdc21f8"

    ''' <summary>
    ''' Shows the intended call orders: Create then Add, Load then Add, and Load then Extract.
    ''' </summary>
    Private Sub aZipArchiveTest()
        Dim BackupZF As New aZipArchive
        BackupZF.CreateZipArchive(lev1c3718818880a)
        BackupZF.AddFileToZipArchive(lev1c4ec622eebc)
        BackupZF = Nothing ' destroy object.
        File.Delete(lev1c5a757e56b6)

        Dim mBackupZF As New aZipArchive
        mBackupZF.LoadZipArchive(lev1c61105719a6)
        mBackupZF.AddFileToZipArchive(lev1c6ae4f5e3f3)
        mBackupZF = Nothing
        File.Delete(lev1c7159a9e1f6)


        Dim ReadZF As New aZipArchive
        ReadZF.LoadZipArchive(lev1c7719ebff45)
        Dim mFolderToExtractTo As String = lev1c7f3b93a68b

        ReadZF.ExtractFileFromZipArchive(mFolderToExtractTo)
        ReadZF = Nothing

    End Sub
    ''' <summary>
    ''' The path is stored even if creation then fails, so later calls still target it.
    ''' </summary>
    Public Sub CreateZipArchive(ByVal PathToAndIncludingFileName As String)
        ZipArchiveFileName = PathToAndIncludingFileName
        Try
            If File.Exists(ZipArchiveFileName) Then
                ' ZipArchiveMode.Create fails on an existing file, so any old archive is deleted
                ' first.
                File.Delete(ZipArchiveFileName)
            End If
            ' The empty Using block leaves a valid archive with no entries on disk.
            Using FS As ZipArchive = ZipFile.Open(ZipArchiveFileName, ZipArchiveMode.Create)

            End Using
        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' The match is case-insensitive on the archive's base name, so "C:\b\Data.zip" returns an
    ''' entry such as "data.xml". When nothing matches or the archive is empty, a warning string is
    ''' returned instead, and a caller can tell it apart only by its content.
    ''' </summary>
    Public Function GetFileInZipArchive(ByVal PathToAndIncludingZipArchiveFileName As String) As String
        Using FS As ZipArchive = ZipFile.OpenRead(PathToAndIncludingZipArchiveFileName)
            If FS.Entries.Count = 0 Then
                Return print_msgEmptyZipfileWarning(PathToAndIncludingZipArchiveFileName) & lev1e2cf9ced214
            End If
            For Each Entry In FS.Entries
                If InStr(Entry.FullName, Path.GetFileNameWithoutExtension(PathToAndIncludingZipArchiveFileName), CompareMethod.Text) <> 0 Then
                    Return Entry.FullName
                End If
            Next
            Return print_msgEmptyZipfileWarning(PathToAndIncludingZipArchiveFileName) & lev1e837bdc21f8
        End Using
    End Function

    Private Function print_msgEmptyZipfileWarning(ByVal PathToAndIncludingZipArchiveFileName As String) As String
        Return "Zip file " & PathToAndIncludingZipArchiveFileName & ": "
    End Function

    Public Sub LoadZipArchive(ByVal PathToAndIncludingZipArchiveFileName As String)
        ZipArchiveFileName = PathToAndIncludingZipArchiveFileName
    End Sub

    ''' <summary>
    ''' "C:\d\a.xml" becomes entry "a.xml". Adding the same name twice creates a second entry rather
    ''' than replacing the first.
    ''' </summary>
    Public Function AddFileToZipArchive(ByVal PathToAndIncludingFileName As String) As Boolean
        ' The file added to the zip archive must be the full path.
        ' To retain the relative file structure of the ziparchive the directory structure of the archive must match the PathToAndIncludingFileName
        Try
            Using FS As ZipArchive = ZipFile.Open(ZipArchiveFileName, ZipArchiveMode.Update)
                FS.CreateEntryFromFile(PathToAndIncludingFileName, Path.GetFileName(PathToAndIncludingFileName))
            End Using
            Return True
        Catch ex As Exception
            LogException(ex, False)
            Return False
        End Try

    End Function

    Public Sub ExtractFileFromZipArchive(ByVal PathToAndIncludingFileName As String)

        ' "C:\out\a.xml" resolves to the directory "C:\out\", and the entry looked up is "a.xml".
        Dim FileToExtractPath As String = Path.GetFullPath(Path.GetDirectoryName(PathToAndIncludingFileName))

        If Not FileToExtractPath.EndsWith(Path.DirectorySeparatorChar.ToString, StringComparison.Ordinal) Then
            FileToExtractPath &= CType(Path.DirectorySeparatorChar, String)
        End If

        Using ZipArc As ZipArchive = ZipFile.OpenRead(ZipArchiveFileName)

            For Each Entry In ZipArc.Entries
                ' Under Option Compare Text this comparison ignores case. Only the first match is
                ' written, and it overwrites any existing file; when no entry matches, nothing
                ' happens.
                If Entry.FullName = Path.GetFileName(PathToAndIncludingFileName) Then
                    Entry.ExtractToFile(Path.Combine(FileToExtractPath, Entry.FullName), True)
                    Exit For
                End If
            Next

        End Using

    End Sub
    Public Function TestForZipArchive(ByVal ZipArchiveName As String) As Boolean
        Try
            Dim n As Integer = 0
            Using FS As ZipArchive = ZipFile.OpenRead(ZipArchiveName)
                n = FS.Entries.Count
            End Using
            ' An archive with no entries also counts as not being a zip archive, as does any file
            ' that fails to open.
            Return n > 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Extracts the first entry with this extension (".xml") to ToFile, whatever its name: an archive
    ''' renamed after saving keeps the entry names it was saved with.
    ''' </summary>
    Public Sub ExtractFileWithExtension(ByVal Extension As String, ByVal ToFile As String)
        Using ZipArc As ZipArchive = ZipFile.OpenRead(ZipArchiveFileName)
            ' Path.GetExtension includes the dot, so Extension must include it too, and Option
            ' Compare Text makes ".XML" match ".xml".
            Dim Entry As ZipArchiveEntry = ZipArc.Entries.FirstOrDefault(Function(x) Path.GetExtension(x.FullName) = Extension)
            ' When no entry matches, ToFile is left untouched.
            If Entry IsNot Nothing Then Entry.ExtractToFile(ToFile, True)
        End Using
    End Sub

End Class
