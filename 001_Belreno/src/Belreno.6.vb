Partial Public Class Belreno
    ''' <summary>
    ''' The first matching window type wins. Both WWZ period and Falc 3D WWZ windows use the WWZ
    ''' image routine. With no matching active child, nothing is copied.
    ''' </summary>
    Private Sub CopyImageToolStripButton_Click(sender As Object, e As EventArgs) Handles CopyImageToolStripButton.Click

        Try
            If ObsWindowIsCurrentlyActive() Then
                CopyChildObsWindowImageToClipboard(ActiveMDIChild)
            ElseIf PeriodWindowIsCurrentlyActive() Then
                CopyChildPerWindowImageToClipboard(ActiveMDIChild)
            ElseIf WwzPeriodWindowIsCurrentlyActive() Then
                CopyChildWWZperWindowImageToClipboard(ActiveMDIChild)
            ElseIf Falc3DwwzperWindowIsCurrentlyActive Then
                CopyChildWWZperWindowImageToClipboard(ActiveMDIChild)
            ElseIf PhaseWindowIsCurrentlyActive() Then
                CopyChildPhaseWindowImageToClipboard(ActiveMDIChild)
            End If
        Catch ex As Exception
        End Try

    End Sub


End Class
