' Routes the toolbar Help button to the local user guide menu item and ignores any exception.
Partial Public Class Belreno

    Private Sub ButtonHelpStandardToolStripButton_Click(sender As Object, e As EventArgs) Handles HelpToolStripButton.Click
        Try
            UserGuidelocalToolStripMenuItem.PerformClick()
        Catch ex As Exception
        End Try
    End Sub

End Class
