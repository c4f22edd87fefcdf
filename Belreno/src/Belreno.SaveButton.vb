' Saves the layout file automatically when Save is clicked and discards any exception.
Partial Public Class Belreno

    Private Sub CurrentWindowSaveToolStripButton_Click(sender As Object, e As EventArgs) Handles SaveToolStripButton.Click
        Try
            AutoSaveLayoutFile()
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub

End Class
