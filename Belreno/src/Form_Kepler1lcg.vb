Option Compare Text

''' <summary>
''' Searches a Kepler (or K2) target by its KIC/EPIC name or around a position (File_Kepler1) and
''' opens the data-set selector; the flux kind and units chosen here apply when the selected
''' data sets are loaded.
''' </summary>
Public Class Form_Kepler1lcg
    Inherits SurveyLcgForm

    Private IsK2LightCurve As Boolean

    Public Sub InitializeForm(pObsWinForm As ObsWindowForm, IsK2 As Boolean)
        Try
            SetParentObsWinForm(pObsWinForm)
            IsK2LightCurve = IsK2
            Text = If(IsK2, "K2 light curve - ", "Kepler light curve - ") & ParentObsWinForm.Text
            With Belreno.PM.Kepler1lcg
                ShowUsedNames(StarName_CB, .UsedStarNamesList, .StarName)
                SetValue(Radius_UD, .SearchRadius)
                RawFlux_RB.Checked = .RawFlux AndAlso Not .CorrectedFlux
                CorrectedFlux_RB.Checked = Not RawFlux_RB.Checked
                Flux_RB.Checked = .BrightnessFlux AndAlso Not .BrightnessMag
                Mag_RB.Checked = Not Flux_RB.Checked
                SetValue(MarkerSize_UD, .MarkerSize)
                ShowMagErrorBars_CB.Checked = .ShowMagErrorBars
            End With
            ParentObsWinForm.Kepler1lcgFormVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Download_Btn_Click(sender As Object, e As EventArgs) Handles Download_Btn.Click
        Dim RA, Dec As Double
        Dim Target As String = StarName_CB.Text.Trim
        ' A KIC or EPIC name is searched by name ("name;radius"); anything else is a position.
        Dim ByName As Boolean = Target.ToUpper.StartsWith("KIC") OrElse Target.ToUpper.StartsWith("EPIC")
        If Not ByName AndAlso Not ReadPosition(Target, RA, Dec) Then Exit Sub
        With Belreno.PM.Kepler1lcg
            .StarName = Target
            .SearchRadius = Radius_UD.Value
            .CorrectedFlux = CorrectedFlux_RB.Checked
            .RawFlux = RawFlux_RB.Checked
            .BrightnessMag = Mag_RB.Checked
            .BrightnessFlux = Flux_RB.Checked
            .MarkerSize = MarkerSize_UD.Value
            .ShowMagErrorBars = ShowMagErrorBars_CB.Checked
        End With
        Try
            Download_Btn.Enabled = False
            Kepler1_Load(ParentObsWin)
            Dim ObjectName As String = If(ByName, Target & ";" & CStr(Belreno.PM.Kepler1lcg.SearchRadius), PositionString(RA, Dec, Belreno.PM.Kepler1lcg.SearchRadius))
            Kepler1_Search(ObjectName, IsK2LightCurve)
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
