' Copies an image of the active MDI child to the clipboard by testing window kinds in a fixed
' order, and the first match decides. A current 3D period window and the 3D WWZ window both use
' the WWZ image routine. When nothing matches, nothing is copied, and exceptions are logged.
Partial Public Class Belreno
    Private Sub CopyImageToolStripButton_Click(sender As Object, e As EventArgs) Handles CopyImageToolStripButton.Click

        Try
            If IsObsWinActive() Then
                CopyChildObsWindowImageToClipboard(ActiveMDIChild)
            ElseIf IsPerWinActive() Then
                WIN_Copy_Image_To_Clipboard(ActiveMDIChild)
            ElseIf IsPer3DCurrentWinActive() Then
                WWZ_Copy_Image_To_Clipboard(ActiveMDIChild)
            ElseIf Falc3DwwzperWindowIsCurrentlyActive Then
                WWZ_Copy_Image_To_Clipboard(ActiveMDIChild)
            ElseIf IsPhaseWindowActive() Then
                CopyChildPhaseWindowImageToClipboard(ActiveMDIChild)
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub


End Class
