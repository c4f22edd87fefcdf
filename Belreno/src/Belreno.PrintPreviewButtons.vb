' Lets the toolbar button and the menu item open the same print preview of the active window.
Imports System.Drawing.Printing
Partial Public Class Belreno

    Private Sub PrintPreviewToolStripButton_Click(sender As Object, e As EventArgs) Handles PrintPreviewToolStripButton.Click
        PrintPreview()
    End Sub

    Private Sub PrintPreviewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        PrintPreview()
    End Sub

End Class
