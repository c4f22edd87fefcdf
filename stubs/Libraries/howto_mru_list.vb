' Stands in for the howto_mru_list most-recently-used file list: the files are shown as items under the
' given menu item and kept between runs in <ApplicationData>\<name>\MruList.txt.
Namespace howto_mru_list

    Public Class MruList

        Public Event FileSelected(fileName As String)

        Private ReadOnly mMenu As ToolStripMenuItem
        Private ReadOnly mMaxFiles As Integer
        Private ReadOnly mStoreFile As String
        Private ReadOnly mFiles As New List(Of String)

        Public Sub New(name As String, menu As ToolStripMenuItem, maxFiles As Integer)
            mMenu = menu
            mMaxFiles = maxFiles
            mStoreFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), name, "MruList.txt")
            If File.Exists(mStoreFile) Then
                For Each f As String In File.ReadAllLines(mStoreFile)
                    If f <> "" AndAlso mFiles.Count < mMaxFiles Then mFiles.Add(f)
                Next
            End If
            ShowFiles()
        End Sub

        ' Puts fileName at the top of the list, dropping an older entry for the same file and any beyond the maximum.
        Public Sub AddFile(fileName As String)
            mFiles.RemoveAll(Function(f) String.Equals(f, fileName, StringComparison.OrdinalIgnoreCase))
            mFiles.Insert(0, fileName)
            If mFiles.Count > mMaxFiles Then mFiles.RemoveRange(mMaxFiles, mFiles.Count - mMaxFiles)
            Directory.CreateDirectory(Path.GetDirectoryName(mStoreFile))
            File.WriteAllLines(mStoreFile, mFiles)
            ShowFiles()
        End Sub

        Private Sub ShowFiles()
            mMenu.DropDownItems.Clear()
            For i As Integer = 0 To mFiles.Count - 1
                Dim item As New ToolStripMenuItem("&" & (i + 1) & " " & mFiles(i).Replace("&", "&&"))
                item.Tag = mFiles(i)
                AddHandler item.Click, AddressOf File_Click
                mMenu.DropDownItems.Add(item)
            Next
            mMenu.Enabled = mFiles.Count > 0
        End Sub

        Private Sub File_Click(sender As Object, e As EventArgs)
            RaiseEvent FileSelected(CStr(DirectCast(sender, ToolStripMenuItem).Tag))
        End Sub

    End Class

End Namespace
