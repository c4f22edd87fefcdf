Option Compare Text

''' <summary>
''' Searches the TESS light curves around a position (File_TESS) and opens the data-set selector;
''' the flux kind and units chosen here apply when the selected sectors are loaded.
''' </summary>
Public Class Form_TESS
    Inherits SurveyLcgForm

    Public Sub InitializeForm(pObsWinForm As ObsWindowForm)
        Try
            SetParentObsWinForm(pObsWinForm)
            Text = "TESS light curve - " & ParentObsWinForm.Text
            With Belreno.PM.TESSlcg
                ShowUsedNames(StarName_CB, .UsedStarNamesList, .StarName)
                SetValue(Radius_UD, .SearchRadius)
                RawFlux_RB.Checked = .RawFlux AndAlso Not .CorrectedFlux
                CorrectedFlux_RB.Checked = Not RawFlux_RB.Checked
                Flux_RB.Checked = .BrightnessType = PersistentMemory.eBrightnessType.cFlux
                NormalizedFlux_RB.Checked = .BrightnessType = PersistentMemory.eBrightnessType.cNormalizedFlux
                Mag_RB.Checked = Not (Flux_RB.Checked OrElse NormalizedFlux_RB.Checked)
                SetValue(MarkerSize_UD, .MarkerSize)
                ShowMagErrorBars_CB.Checked = .ShowMagErrorBars
            End With
            ParentObsWinForm.TESSlcgFormVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Download_Btn_Click(sender As Object, e As EventArgs) Handles Download_Btn.Click
        Dim RA, Dec As Double
        Dim Position As String = StarName_CB.Text.Trim
        If Not ReadPosition(Position, RA, Dec) Then Exit Sub
        With Belreno.PM.TESSlcg
            .StarName = Position
            .SearchRadius = Radius_UD.Value
            .CorrectedFlux = CorrectedFlux_RB.Checked
            .RawFlux = RawFlux_RB.Checked
            .BrightnessMag = Mag_RB.Checked
            .BrightnessType = If(Flux_RB.Checked, PersistentMemory.eBrightnessType.cFlux, If(NormalizedFlux_RB.Checked, PersistentMemory.eBrightnessType.cNormalizedFlux, PersistentMemory.eBrightnessType.cMagnitude))
            .MarkerSize = MarkerSize_UD.Value
            .ShowMagErrorBars = ShowMagErrorBars_CB.Checked
        End With
        Try
            Download_Btn.Enabled = False
            File_TESS.SetParentObsWin(ParentObsWin)
            TESS_GetStarDataSets(PositionString(RA, Dec, Belreno.PM.TESSlcg.SearchRadius))
        Catch ex As Exception
            LogException(ex, False)
        Finally
            Download_Btn.Enabled = True
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
