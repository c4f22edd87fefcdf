' Provides a switch that shows or hides the shared context menu items as one group, and a Full
' View handler that dispatches on the name of the control the menu was opened on. Under Option
' Compare Text, string comparisons in this file ignore case, so the Select Case matches names even
' without the ToUpper calls.
Option Compare Text
Partial Public Class Belreno

    ''' <summary>
    ''' Every listed item, separators included, receives the same visibility, so this method cannot
    ''' show just a subset; a new context item must be added here if it is to follow the toggle.
    ''' </summary>
    Public Sub SetRightClickMenuItemsVisible(IsVis As Boolean)
        Try
            RightClick_SinglePhase.Visible = IsVis
            RightClick_DoublePhase.Visible = IsVis
            RightClick_ObsSet.Visible = IsVis
            ToolStripSeparator12.Visible = IsVis
            RightClick_AAVSOContributors.Visible = IsVis
            RightClick_AAVSOBandSelector.Visible = IsVis
            RightClick_ConvertFromAAVSOtoRegularObsWin.Visible = IsVis
            RightClick_ASASApertureGradeSelector.Visible = IsVis
            RightClick_DaschShowHideObs.Visible = IsVis
            RightClick_AAVSOToolStripSeparator.Visible = IsVis
            RightClick_ExportMeanCurveToFile.Visible = IsVis
            RightClick_SetEpoch.Visible = IsVis
            RightClick_CopyObservations.Visible = IsVis
            RightClick_ImportFromObsWin.Visible = IsVis
            RightClick_ExportDataToFile.Visible = IsVis
            RightClick_CopyImageToClipboard.Visible = IsVis
            RightClick_CopyDataToClipboard.Visible = IsVis
            RightClick_CopyImageToPngFile.Visible = IsVis
            ToolStripSeparator10.Visible = IsVis
            RightClick_CleanLPReportFiles.Visible = IsVis
            ToolStripSeparator11.Visible = IsVis
            RightClick_FullView.Visible = IsVis
            RightClick_ScrollButtons.Visible = IsVis
            RightClick_Properties.Visible = IsVis
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RightClick_FullView_Click(sender As Object, e As EventArgs) Handles RightClick_FullView.Click
        Try
            ' sender is converted implicitly to the clicked item; its Owner is the context menu,
            ' and SourceControl is the control the menu was opened on. A source that is Nothing or
            ' of another type throws, and the catch below swallows the error.
            Dim Item As ToolStripMenuItem = sender
            Dim ContMenuStrip As ContextMenuStrip = CType(Item.Owner, ContextMenuStrip)
            Select Case ContMenuStrip.SourceControl.Name.ToUpper
                Case My.Resources.Constants.ObsWinFormName.ToUpper
                    Dim ObsWinForm As ObsWindowForm = CType(ContMenuStrip.SourceControl, ObsWindowForm)
                    ObsWinForm.ShowAll()
                Case My.Resources.Constants.PerWinFormName.ToUpper
                    Dim PerWinForm As PerWindowForm = CType(ContMenuStrip.SourceControl, PerWindowForm)
                    PerWinForm.FullRefresh()
                Case My.Resources.Constants.PhaseWinFormName.ToUpper
                    Dim PhaseWinForm As PhaseWindowForm = CType(ContMenuStrip.SourceControl, PhaseWindowForm)
                    PhaseWinForm.SetFullView()
                Case Else
                    Exit Sub
            End Select
        Catch ex As Exception
            ' No error message here, because it might pop up repeatedly
        End Try
    End Sub

End Class
