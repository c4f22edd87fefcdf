' Copies the active MDI child's data by testing window kinds in a fixed order, and the first match
' decides. A period window and a current 3D period window share one routine. When nothing matches,
' nothing is copied, and any exception is logged.
Partial Public Class Belreno
    Private Sub CopyDataToolStripButton_Click(sender As Object, e As EventArgs) Handles CopyDataToolStripButton.Click
        Try
            If IsObsWinActive() Then
                DoCopyObservationFileToTextBuffer(ActiveMDIChild)
            ElseIf IsPerWinActive() Then
                WIN_Copy_Data_To_Clipboard(ActiveMDIChild)
            ElseIf IsPer3DCurrentWinActive() Then
                WIN_Copy_Data_To_Clipboard(ActiveMDIChild)
            ElseIf IsPhaseWindowActive() Then
                DoCopyActivePhaseToTextBuffer(ActiveMDIChild)
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

End Class
