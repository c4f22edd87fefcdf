''' <summary>
''' Progress of a period analysis. Cancel stops the scan; closing the window only hides the
''' display, which Period_Base then opens again.
''' </summary>
Public Class PeriodAnalysisProgressForm
    Private mParentPerWinForm As PerWindowForm

    Public Sub Setpbrfrm(ByVal ParentPerWinForm As PerWindowForm, ByVal Resolution As Integer)
        Try
            mParentPerWinForm = ParentPerWinForm
            mParentPerWinForm.PeriodAnalysisProgressFormVisible = True
            Me.Text = mParentPerWinForm.Text
            Analysis_PB.Minimum = 0
            Analysis_PB.Maximum = Math.Max(Resolution, 1)
            Analysis_PB.Value = 0
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Counter is clamped to the bar, as the scan may run a step or two past Resolution. With
    ''' ProcessEvents the bar repaints and a Cancel click is handled at once.
    ''' </summary>
    Public Sub UpdateProgressBar(ByVal Counter As Integer, ByVal ProcessEvents As Boolean)
        Try
            Analysis_PB.Value = Math.Min(Math.Max(Counter, Analysis_PB.Minimum), Analysis_PB.Maximum)
            If ProcessEvents Then Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub CloseProgressBarForm()
        Try
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Cancel_Btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Btn.Click
        Try
            mParentPerWinForm.ParentPerWin.PeriodAnalysisCanceled = True
        Catch ex As Exception
        End Try
        Me.Close()
    End Sub

    Private Sub PeriodAnalysisProgressForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mParentPerWinForm IsNot Nothing Then mParentPerWinForm.PeriodAnalysisProgressFormVisible = False
    End Sub

End Class
