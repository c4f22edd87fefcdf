Partial Public Class Belreno

    Private Sub ExportDataToFileStripButton_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripButton.Click
        Try
            If ObsWindowIsCurrentlyActive() Then
                DoExportObservationFileToFile(ActiveMDIChild)
            ElseIf PeriodWindowIsCurrentlyActive() Then
                DoExportPerIssToFile(ActiveMDIChild)
            ElseIf WwzPeriodWindowIsCurrentlyActive() Then
                DoExportPerIssToFile(ActiveMDIChild)
            ElseIf Falc3DwwzperWindowIsCurrentlyActive Then
                ' The Falc 3D window exports through its own menu item instead of a shared export
                ' routine.
                CType(ActiveMDIChild, WWZPerWindowForm).ExportDataToFileToolStripMenuItem.PerformClick()
            ElseIf PhaseWindowIsCurrentlyActive() Then
                DoExportPhaseToFile(ActiveMDIChild)
            End If
        Catch ex As Exception
        End Try
    End Sub


End Class
