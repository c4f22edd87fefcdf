Option Compare Text

' Out of the build until ObsWindowForm compiles (it needs ObsWindowForm.ParentObsWin).
Partial Public Class pToolTip
    Public Sub SetToolTipOwner(mActiveControl As Control, ParentObsWinForm As ObsWindowForm)
        ' The cast is made only when the name marks an ObsWindowForm.
        If mActiveControl.Name = cObsWinForm Then
            ' The same window, matched by CreationDateJD and title, needs no raising, so nothing
            ' is remembered.
            If DirectCast(mActiveControl, ObsWindowForm).ParentObsWin.CreationDateJD = ParentObsWinForm.ParentObsWin.CreationDateJD AndAlso DirectCast(mActiveControl, ObsWindowForm).Text = ParentObsWinForm.Text Then
                aRenewToolTip = Nothing
                Exit Sub
            End If
        End If
        aRenewToolTip = mActiveControl
    End Sub
End Class
