Option Compare Text

''' <summary>
''' Downloads the ASAS-SN Sky Patrol light curve at a position into the window (File_ASASSNlcg):
''' one set holding every band, named after the object the search (or the user) picked; the window
''' becomes an ASAS-SN light curve, as when such a file is opened.
''' </summary>
Public Class Form_ASASSNlcg
    Inherits SurveyLcgForm

    Public Sub InitializeForm(pObsWinForm As ObsWindowForm)
        Try
            SetParentObsWinForm(pObsWinForm)
            Text = "ASAS-SN light curve - " & ParentObsWinForm.Text
            With Belreno.PM.ASASSNlcg
                ShowUsedNames(StarName_CB, .UsedStarNamesList, .StarName)
                SetValue(Radius_UD, .SearchRadius)
                SetValue(MarkerSize_UD, .MarkerSize)
                ShowMagErrorBars_CB.Checked = .ShowMagErrorBars
            End With
            ParentObsWinForm.ASASSNlcgFormVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Download_Btn_Click(sender As Object, e As EventArgs) Handles Download_Btn.Click
        Dim RA, Dec As Double
        Dim Position As String = StarName_CB.Text.Trim
        If Not ReadPosition(Position, RA, Dec) Then Exit Sub
        With Belreno.PM.ASASSNlcg
            .StarName = Position
            .SearchRadius = Radius_UD.Value
            .MarkerSize = MarkerSize_UD.Value
            .ShowMagErrorBars = ShowMagErrorBars_CB.Checked
        End With
        Dim NewSet As ObsSet = Nothing
        Try
            Download_Btn.Enabled = False
            ParentObsWinForm.ASASSNLCisBuilding = True
            File_ASASSNlcg.SetParentObsWin(ParentObsWin)
            NewSet = AddSurveySet("ASAS-SN", Position, Belreno.PM.ASASSNlcg.MarkerSize, Belreno.PM.ASASSNlcg.ShowMagErrorBars)
            ' The reader hands the picked object's title back through ObjectName.
            Dim ObjectName As String = Position
            If GetASASSNLightCurve(NewSet, RA, Dec, Belreno.PM.ASASSNlcg.SearchRadius, ObjectName) Then
                NewSet.StarName = ObjectName
                NewSet.IsASASSNObsSet = True
            Else
                NewSet.obs = Nothing
            End If
            If FinishDownload({NewSet}, NewSet.StarName) Then
                ParentObsWin.IsASASSNLightCurve = True
                RememberName(Belreno.PM.ASASSNlcg.UsedStarNamesList, Position)
            End If
        Catch ex As Exception
            DropEmptySets({NewSet})
            LogException(ex, False)
        Finally
            ParentObsWinForm.ASASSNLCisBuilding = False
            Download_Btn.Enabled = True
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
