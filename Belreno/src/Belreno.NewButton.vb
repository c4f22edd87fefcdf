' Creates an observation window when New is clicked. The window is stamped with the current Julian
' date, moved to the left edge, given a creation comment and centered on its number and date, and
' any failure is ignored.
Partial Public Class Belreno

    Private Sub NewStandardToolStripButton_Click(sender As Object, e As EventArgs) Handles NewToolStripButton.Click
        Try
            DoCreateAndDisplayNewObservationWindow()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub DoCreateAndDisplayNewObservationWindow()
        Dim ObsWin As ObsWindow
        Try
            ObsWin = CreateNewObsWin(True, True)   ' Boolean: AssignObsNumberFromObsWindowClosed
            ObsWin.CreationDateJD = GetJulianDateNow()
            ObsWin.ObsWinForm.Left = 0
            ObsWin.ObsWinForm.RippleInsertObsWinCreationComment()
            ObsWin.ObsWinForm.CenterObsNumAndDateCurrentPosition(False)
        Catch ex As Exception
        End Try
    End Sub

End Class
