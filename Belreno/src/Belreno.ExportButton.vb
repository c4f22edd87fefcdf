' Exports the active MDI child's data to a file, using the routine chosen by the first window-kind
' test that succeeds, and logs any exception.
Partial Public Class Belreno

    Private Sub ExportDataToFileStripButton_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripButton.Click
        Try
            If IsObsWinActive() Then
                DoExportObservationFileToFile(ActiveMDIChild)
            ElseIf IsPerWinActive() Then
                WIN_Export_Data_To_File(ActiveMDIChild)
            ElseIf IsPer3DCurrentWinActive() Then
                WIN_Export_Data_To_File(ActiveMDIChild)
            ElseIf Falc3DwwzperWindowIsCurrentlyActive Then
                ' The 3D WWZ window is exported by clicking its own export menu item; if the
                ' active child is not a WWZPerWindowForm, the cast throws and the exception is
                ' logged.
                CType(ActiveMDIChild, WWZPerWindowForm).ExportDataToFileToolStripMenuItem.PerformClick()
            ElseIf IsPhaseWindowActive() Then
                DoExportPhaseToFile(ActiveMDIChild)
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub


End Class
