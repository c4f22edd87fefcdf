' Loads a file through LoadBelrenoPernFile2 when Open is clicked and ignores exceptions.
Partial Public Class Belreno

    Private Sub OpenStandardToolStripButton_Click(sender As Object, e As EventArgs) Handles OpenToolStripButton.Click
        Try
            LoadBelrenoPernFile2()
        Catch ex As Exception
        End Try
    End Sub

End Class
