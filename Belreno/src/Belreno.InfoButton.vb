' Forwards the main toolbar's Info button to the Info button of the active child, casting the
' child to the form type matched by the first window-kind test that succeeds. A plain period
' window and a current 3D period window are both cast to PerWindowForm, and a failed cast or click
' is silently ignored.
Partial Public Class Belreno

    Private Sub ButtonInfoStandardToolStripButton_Click(sender As Object, e As EventArgs) Handles InfoToolStripButton.Click
        Try
            If IsObsWinActive() Then
                CType(ActiveMDIChild, ObsWindowForm).InfoToolStripButton.PerformClick()
            ElseIf IsPerWinActive() Then
                CType(ActiveMDIChild, PerWindowForm).InfoToolStripButton.PerformClick()
            ElseIf IsPer3DCurrentWinActive() Then
                CType(ActiveMDIChild, PerWindowForm).InfoToolStripButton.PerformClick()
            ElseIf Falc3DwwzperWindowIsCurrentlyActive Then
                CType(ActiveMDIChild, WWZPerWindowForm).InfoToolStripButton.PerformClick()
            ElseIf IsPhaseWindowActive() Then
                CType(ActiveMDIChild, PhaseWindowForm).InfoToolStripButton.PerformClick()
            End If
        Catch ex As Exception
        End Try

    End Sub


End Class
