Option Compare Text

''' <summary>
''' Downloads the NSVS light curve at a position into the window (File_NSVS): one set, named after
''' the NSVS object the search (or the user, among several) picked.
''' </summary>
Public Class Form_NSVSlcg
    Inherits SurveyLcgForm

    Public Sub InitializeForm(pObsWinForm As ObsWindowForm)
        Try
            SetParentObsWinForm(pObsWinForm)
            Text = "NSVS light curve - " & ParentObsWinForm.Text
            With Belreno.PM.NSVSlcg
                ShowUsedNames(StarName_CB, .UsedStarNamesList, .StarName)
                SetValue(Radius_UD, .SearchRadius)
                DefaultQuality_RB.Checked = .DefaultQuality OrElse Not .OteroQuality
                OteroQuality_RB.Checked = Not DefaultQuality_RB.Checked
                SetValue(MarkerSize_UD, .MarkerSize)
                ShowMagErrorBars_CB.Checked = .ShowMagErrorBars
            End With
            ParentObsWinForm.NSVSlcgFormVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Download_Btn_Click(sender As Object, e As EventArgs) Handles Download_Btn.Click
        Dim RA, Dec As Double
        Dim Position As String = StarName_CB.Text.Trim
        If Not ReadPosition(Position, RA, Dec) Then Exit Sub
        With Belreno.PM.NSVSlcg
            .StarName = Position
            .SearchRadius = Radius_UD.Value
            .DefaultQuality = DefaultQuality_RB.Checked
            .OteroQuality = OteroQuality_RB.Checked
            .MarkerSize = MarkerSize_UD.Value
            .ShowMagErrorBars = ShowMagErrorBars_CB.Checked
        End With
        Dim NewSet As ObsSet = Nothing
        Try
            Download_Btn.Enabled = False
            ParentObsWinForm.NSVSLCIsBuilding = True
            Load_NSVS_Star(ParentObsWin)
            NewSet = AddSurveySet("NSVS", Position, Belreno.PM.NSVSlcg.MarkerSize, Belreno.PM.NSVSlcg.ShowMagErrorBars)
            Dim ObjectName As String = PositionString(RA, Dec, Belreno.PM.NSVSlcg.SearchRadius)
            If NSVS_DownloadData(NewSet, ObjectName, Belreno.PM.NSVSlcg.DefaultQuality) Then
                NewSet.Description = ObjectName
                NewSet.StarName = ObjectName
            Else
                NewSet.obs = Nothing
            End If
            If FinishDownload({NewSet}, NewSet.StarName) Then RememberName(Belreno.PM.NSVSlcg.UsedStarNamesList, Position)
        Catch ex As Exception
            DropEmptySets({NewSet})
            LogException(ex, False)
        Finally
            ParentObsWinForm.NSVSLCIsBuilding = False
            Download_Btn.Enabled = True
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
