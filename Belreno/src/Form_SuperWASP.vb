Option Compare Text

''' <summary>
''' Downloads the SuperWASP light curve at a position into the window (File_SuperWASP): one set,
''' named after the SuperWASP object the search (or the user, among several) picked.
''' </summary>
Public Class Form_SuperWASP
    Inherits SurveyLcgForm

    Public Sub InitializeForm(pObsWinForm As ObsWindowForm)
        Try
            SetParentObsWinForm(pObsWinForm)
            Text = "SuperWASP light curve - " & ParentObsWinForm.Text
            With Belreno.PM.WASPlcg
                ShowUsedNames(StarName_CB, .UsedStarNamesList, .StarName)
                SetValue(Radius_UD, .SearchRadius)
                SetValue(MarkerSize_UD, .MarkerSize)
                ShowMagErrorBars_CB.Checked = .ShowMagErrorBars
            End With
            ParentObsWinForm.WASPlcgFormVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Download_Btn_Click(sender As Object, e As EventArgs) Handles Download_Btn.Click
        Dim RA, Dec As Double
        Dim Position As String = StarName_CB.Text.Trim
        If Not ReadPosition(Position, RA, Dec) Then Exit Sub
        With Belreno.PM.WASPlcg
            .StarName = Position
            .SearchRadius = Radius_UD.Value
            .MarkerSize = MarkerSize_UD.Value
            .ShowMagErrorBars = ShowMagErrorBars_CB.Checked
        End With
        Dim NewSet As ObsSet = Nothing
        Try
            Download_Btn.Enabled = False
            ParentObsWinForm.WASPLCisBuilding = True
            Load_SuperWASP_Star(ParentObsWin)
            NewSet = AddSurveySet("SuperWASP", Position, Belreno.PM.WASPlcg.MarkerSize, Belreno.PM.WASPlcg.ShowMagErrorBars)
            ' The reader hands the picked object's ID back through ObjectName.
            Dim ObjectName As String = PositionString(RA, Dec, Belreno.PM.WASPlcg.SearchRadius)
            If Wasp_DownloadData(NewSet, ObjectName) Then
                NewSet.Description = ObjectName
                NewSet.StarName = ObjectName
            Else
                NewSet.obs = Nothing
            End If
            If FinishDownload({NewSet}, NewSet.StarName) Then
                RememberName(Belreno.PM.WASPlcg.UsedStarNamesList, Position)
            Else
                MsgBox("No SuperWASP light curve was found at " & Position & ".", MsgBoxStyle.Exclamation, Text)
            End If
        Catch ex As Exception
            DropEmptySets({NewSet})
            LogException(ex, False)
        Finally
            ParentObsWinForm.WASPLCisBuilding = False
            Download_Btn.Enabled = True
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
