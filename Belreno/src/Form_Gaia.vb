Option Compare Text

''' <summary>
''' Downloads the Gaia epoch photometry (DR2 or EDR3) or the Gaia Alerts light curve of the star
''' at a position into the window (File_Gaia), as magnitudes or fluxes.
''' </summary>
Public Class Form_Gaia
    Inherits SurveyLcgForm

    Public Sub InitializeForm(pObsWinForm As ObsWindowForm)
        Try
            SetParentObsWinForm(pObsWinForm)
            Text = "Gaia light curve - " & ParentObsWinForm.Text
            With Belreno.PM.Gaialcg
                ShowUsedNames(StarName_CB, .UsedStarNamesList, .StarName)
                SetValue(Radius_UD, .SearchRadius)
                DR2_RB.Checked = .SourceDR2
                EDR3_RB.Checked = .SourceEDR3 AndAlso Not .SourceDR2
                Alerts_RB.Checked = Not (.SourceDR2 OrElse .SourceEDR3)
                Flux_RB.Checked = .BrightnessFlux AndAlso Not .BrightnessMag
                Mag_RB.Checked = Not Flux_RB.Checked
                SetValue(MarkerSize_UD, .MarkerSize)
                ShowMagErrorBars_CB.Checked = .ShowMagErrorBars
            End With
            AlertName_TB.Enabled = Alerts_RB.Checked
            ParentObsWinForm.GaialcgFormVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Alerts_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Alerts_RB.CheckedChanged
        AlertName_TB.Enabled = Alerts_RB.Checked
    End Sub

    Private Sub Download_Btn_Click(sender As Object, e As EventArgs) Handles Download_Btn.Click
        Dim RA, Dec As Double
        Dim Position As String = StarName_CB.Text.Trim
        If Not ReadPosition(Position, RA, Dec) Then Exit Sub
        If Alerts_RB.Checked AndAlso AlertName_TB.Text.Trim.Length = 0 Then
            MsgBox("Please enter the name of the Gaia alert.", MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If
        With Belreno.PM.Gaialcg
            .StarName = Position
            .SearchRadius = Radius_UD.Value
            .SourceDR2 = DR2_RB.Checked
            .SourceEDR3 = EDR3_RB.Checked
            .BrightnessMag = Mag_RB.Checked
            .BrightnessFlux = Flux_RB.Checked
            .MarkerSize = MarkerSize_UD.Value
            .ShowMagErrorBars = ShowMagErrorBars_CB.Checked
        End With
        Dim Source As GaiaSource = If(DR2_RB.Checked, GaiaSource.GaiaDR2, If(EDR3_RB.Checked, GaiaSource.GaiaDR3, GaiaSource.GaiaAlerts))
        Dim Units As GaiaFluxUnits = If(Flux_RB.Checked, GaiaFluxUnits.FLUX, GaiaFluxUnits.MAGNITUDES)
        Dim StarName As String = If(Source = GaiaSource.GaiaAlerts, AlertName_TB.Text.Trim, Position)
        Dim NewSet As ObsSet = Nothing
        Try
            Download_Btn.Enabled = False
            ParentObsWinForm.GaiaLCisBuilding = True
            GaiaInitializeModuleVariables(ParentObsWin)
            NewSet = AddSurveySet(If(Source = GaiaSource.GaiaDR2, "Gaia DR2 ", If(Source = GaiaSource.GaiaDR3, "Gaia EDR3 ", GaiaAlertId.ALERT_PREFIX)) & StarName, StarName, Belreno.PM.Gaialcg.MarkerSize, Belreno.PM.Gaialcg.ShowMagErrorBars)
            Dim AlertId As String = ""
            If Not GetGaiaObservations(NewSet, PositionString(RA, Dec, Belreno.PM.Gaialcg.SearchRadius), Units, Source, AlertId) Then NewSet.obs = Nothing
            ' Alert photometry (asked for, or taken when the release has none) marks the window.
            If (Source = GaiaSource.GaiaAlerts OrElse AlertId.Length > 0) AndAlso Not IsNothing(NewSet.obs) AndAlso NewSet.obs.Length > 0 Then ParentObsWin.IsGaiaAlertsLightCurve = True
            If Units = GaiaFluxUnits.FLUX Then ParentObsWinForm.ReverseYAxis = True
            If FinishDownload({NewSet}, StarName) Then RememberName(Belreno.PM.Gaialcg.UsedStarNamesList, Position)
        Catch ex As Exception
            DropEmptySets({NewSet})
            LogException(ex, False)
        Finally
            ParentObsWinForm.GaiaLCisBuilding = False
            Download_Btn.Enabled = True
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
