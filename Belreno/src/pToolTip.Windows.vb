Option Compare Text

Partial Public Class pToolTip
    Private Const cObsWinForm As String = "ObsWindowForm"      'the Name the designer gives every ObsWindowForm
    Public Sub ShowPointInfo(ByVal mLabel As String)                'update the point data information in the pointer tool tip win
        Dim labelSize As Size
        Dim maxWidth As Integer = -1
        Label1.Text = mLabel
        ' Line count is the number of LF characters plus 1.
        Dim numRows As Integer = CntCh(mLabel, vbLf) + 1
        Dim lines() As String = mLabel.Split(vbLf)

        For i = 0 To lines.Count - 1
            labelSize = TextRenderer.MeasureText(lines(i), Label1.Font)
            If labelSize.Width > maxWidth Then maxWidth = labelSize.Width
        Next

        ' Shown only on the first call. After that only the text and size change.
        If aInit = False Then
            Me.Location = New Point(-300, -300)
            Me.Show()
            aInit = True
            ' Keeps the remembered window above the popup.
            If IsValidKey(aRenewToolTip) Then aRenewToolTip.BringToFront()          '9-22-2023
        End If
        ' Height leaves room for one extra line. For example, 2 lines with a 13-pixel font give 7
        ' + 13*3 = 46.
        Me.Size = New Size(maxWidth + ScaleX(10), (Label1.Top + (Label1.Font.Height * (numRows + 1))))
    End Sub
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
