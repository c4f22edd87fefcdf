Option Compare Text

''' <summary>
''' Lists every TESS light curve (star, sector, cadence) found around the searched position; the
''' checked ones are what the window is to hold: Load adds the new ones and drops the unchecked
''' ones already loaded (File_TESS.TESS_AddLC_ToWorkspace).
''' </summary>
Public Class Form_TESSDatasetSelector
    Inherits SurveyLcgForm

    Private DatasetKeys As New List(Of TESSLightCurveID)

    Public Sub SetParentWindow(pObsWinForm As ObsWindowForm, Stars As AstroSurveySearchResult(Of TessSearchResult))
        Try
            SetParentObsWinForm(pObsWinForm)
            Text = "TESS light curves - " & Belreno.PM.TESSlcg.StarName
            Datasets_CLB.Items.Clear()
            DatasetKeys.Clear()
            For Each Star As TessSearchResult In Stars.Records
                For Each Sector As TessSectorResult In Star.Sectors
                    If Sector.Sector <= 0 Then Continue For
                    Dim Key As TESSLightCurveID
                    Key.TICId = CLng(Star.ID)
                    Key.SectorId = Sector.Sector
                    Key.ShortCadence = Sector.Cadence = TessCadenceType.SHORT_CADENCE
                    DatasetKeys.Add(Key)
                    Datasets_CLB.Items.Add(Star.Title & "   Tmag " & FormatDecimals(Star.MedianMag, 2) & "   sector " & Key.SectorId & If(Key.ShortCadence, "   short cadence", "   long cadence"), ParentObsWin.ContainsTESSLightCurve(Key))
                Next
            Next
            ParentObsWinForm.TessDataSelectorVisible = True
            Show()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Form_TESSDatasetSelector_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        If Not IsNothing(ParentObsWinForm) Then ParentObsWinForm.TessDataSelectorVisible = False
    End Sub

    Private Sub Load_Btn_Click(sender As Object, e As EventArgs) Handles Load_Btn.Click
        Dim Keys As New List(Of TESSLightCurveID)
        For Each i As Integer In Datasets_CLB.CheckedIndices
            Keys.Add(DatasetKeys(i))
        Next
        ParentObsWinForm.TESSLCisBuilding = True
        TESS_AddLC_ToWorkspace(Keys.ToArray)
        Close()
    End Sub

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        Close()
    End Sub

End Class
