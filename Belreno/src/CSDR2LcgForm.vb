Option Compare Text

''' <summary>
''' Downloads the Catalina (CSDR2) light curve at a position into the window (File_CSDR2): one set,
''' named after the CSDR2 object the search (or the user, among several) picked.
''' </summary>
Public Class CSDR2LcgForm
    Inherits SurveyLcgForm

    Public Sub InitializeForm(pObsWinForm As ObsWindowForm)
        Try
            SetParentObsWinForm(pObsWinForm)
            Text = "Catalina CSDR2 light curve - " & ParentObsWinForm.Text
            With Belreno.PM.CSDR2lcg
                ShowUsedNames(StarName_CB, .UsedStarNamesList, .StarName)
                SetValue(Radius_UD, .SearchRadius)
                SetValue(MarkerSize_UD, .MarkerSize)
                ShowMagErrorBars_CB.Checked = .ShowMagErrorBars
            End With
            ParentObsWinForm.CSDR2lcgFormVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Download_Btn_Click(sender As Object, e As EventArgs) Handles Download_Btn.Click
        Dim RA, Dec As Double
        Dim Position As String = StarName_CB.Text.Trim
        If Not ReadPosition(Position, RA, Dec) Then Exit Sub
        With Belreno.PM.CSDR2lcg
            .StarName = Position
            .SearchRadius = Radius_UD.Value
            .MarkerSize = MarkerSize_UD.Value
            .ShowMagErrorBars = ShowMagErrorBars_CB.Checked
        End With
        Dim NewSet As ObsSet = Nothing
        Try
            Download_Btn.Enabled = False
            ParentObsWinForm.CSDR2LCIsBuilding = True
            CSDR2_Init(ParentObsWin)
            NewSet = AddSurveySet("CSDR2", Position, Belreno.PM.CSDR2lcg.MarkerSize, Belreno.PM.CSDR2lcg.ShowMagErrorBars)
            ' The reader hands the picked object's ID back through ObjectName.
            Dim ObjectName As String = PositionString(RA, Dec, Belreno.PM.CSDR2lcg.SearchRadius)
            If CSDR2_Import(NewSet, ObjectName) Then
                NewSet.Description = "CSDR2 " & ObjectName
                NewSet.StarName = ObjectName
            Else
                NewSet.obs = Nothing
            End If
            If FinishDownload({NewSet}, NewSet.StarName) Then RememberName(Belreno.PM.CSDR2lcg.UsedStarNamesList, Position)
        Catch ex As Exception
            DropEmptySets({NewSet})
            LogException(ex, False)
        Finally
            ParentObsWinForm.CSDR2LCIsBuilding = False
            Download_Btn.Enabled = True
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
