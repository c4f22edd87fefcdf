' Forwards the Properties button to the active child's own properties button, casting the child to
' the form type matched by the first window-kind test that succeeds. Both 3D kinds click a button
' named PerWinPropertiesToolStripButton, but on different form types, and errors are silently
' discarded.
Partial Public Class Belreno

    Private Sub PropertiesStandardToolStripButton_Click(sender As Object, e As EventArgs) Handles PropertiesToolStripButton.Click
        Try
            If IsObsWinActive() Then
                CType(ActiveMDIChild, ObsWindowForm).ObsWinPropertiesToolStripButton.PerformClick()
            ElseIf IsPerWinActive() Then
                CType(ActiveMDIChild, PerWindowForm).PerWinPropertiesToolStripButton.PerformClick()
            ElseIf IsPer3DCurrentWinActive() Then
                CType(ActiveMDIChild, PerWindowForm).PerWinPropertiesToolStripButton.PerformClick()
            ElseIf Falc3DwwzperWindowIsCurrentlyActive Then
                CType(ActiveMDIChild, WWZPerWindowForm).PerWinPropertiesToolStripButton.PerformClick()
            ElseIf IsPhaseWindowActive Then
                CType(ActiveMDIChild, PhaseWindowForm).PhaseWinPropertiesToolStripButton.PerformClick()
            End If
        Catch ex As Exception
        End Try

    End Sub


End Class
