Partial Public Class Belreno
    ''' <summary>
    ''' WWZ period windows share the period routine. There is no Falc 3D branch, so that window type
    ''' copies nothing here.
    ''' </summary>
    Private Sub CopyDataToolStripButton_Click(sender As Object, e As EventArgs) Handles CopyDataToolStripButton.Click
        Try
            If ObsWindowIsCurrentlyActive() Then
                DoCopyObservationFileToTextBuffer(ActiveMDIChild)
            ElseIf PeriodWindowIsCurrentlyActive() Then
                DoCopyActivePerIssToTextBuffer(ActiveMDIChild)
            ElseIf WwzPeriodWindowIsCurrentlyActive() Then
                DoCopyActivePerIssToTextBuffer(ActiveMDIChild)
            ElseIf PhaseWindowIsCurrentlyActive() Then
                DoCopyActivePhaseToTextBuffer(ActiveMDIChild)
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
