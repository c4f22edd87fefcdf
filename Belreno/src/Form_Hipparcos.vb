Option Compare Text

''' <summary>
''' Downloads the Hipparcos epoch photometry of a star, given by its Hipparcos identifier or by a
''' position, into the window (File_Hipparcos): one set.
''' </summary>
Public Class Form_Hipparcos
    Inherits SurveyLcgForm

    Public Sub InitializeForm(pObsWinForm As ObsWindowForm)
        Try
            SetParentObsWinForm(pObsWinForm)
            Text = "Hipparcos light curve - " & ParentObsWinForm.Text
            With Belreno.PM.HIPlcg
                ShowUsedNames(StarName_CB, .UsedStarNamesList, .StarName)
                SetValue(Radius_UD, .SearchRadius)
                SetValue(MarkerSize_UD, .MarkerSize)
                ShowMagErrorBars_CB.Checked = .ShowMagErrorBars
            End With
            ParentObsWinForm.HIPlcgFormVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Download_Btn_Click(sender As Object, e As EventArgs) Handles Download_Btn.Click
        Dim RA, Dec As Double
        Dim Target As String = StarName_CB.Text.Trim
        ' An identifier with the reader's prefix is passed on as it is; anything else is a position.
        Dim ByName As Boolean = Strings.Left(Target, 3) = d.cex
        If Not ByName AndAlso Not ReadPosition(Target, RA, Dec) Then Exit Sub
        With Belreno.PM.HIPlcg
            .StarName = Target
            .SearchRadius = Radius_UD.Value
            .MarkerSize = MarkerSize_UD.Value
            .ShowMagErrorBars = ShowMagErrorBars_CB.Checked
        End With
        Dim NewSet As ObsSet = Nothing
        Try
            Download_Btn.Enabled = False
            ParentObsWinForm.HIPLCisBuilding = True
            Hipparcos_Init(ParentObsWin)
            NewSet = AddSurveySet("Hipparcos " & Target, Target, Belreno.PM.HIPlcg.MarkerSize, Belreno.PM.HIPlcg.ShowMagErrorBars)
            Dim ObjectName As String = If(ByName, Target, PositionString(RA, Dec, Belreno.PM.HIPlcg.SearchRadius))
            If Not Hipparcos_Import(NewSet, ObjectName) Then NewSet.obs = Nothing
            If FinishDownload({NewSet}, Target) Then RememberName(Belreno.PM.HIPlcg.UsedStarNamesList, Target)
        Catch ex As Exception
            DropEmptySets({NewSet})
            LogException(ex, False)
        Finally
            ParentObsWinForm.HIPLCisBuilding = False
            Download_Btn.Enabled = True
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
