Option Compare Text

''' <summary>
''' Lists the data sets (quarters or campaigns) of the Kepler/K2 target the search picked; the
''' checked ones are what the window is to hold: Load adds the new ones and drops the unchecked
''' ones already loaded (File_Kepler1.Kepler1_LoadData).
''' </summary>
Public Class Form_KeplerDatasetSelector
    Inherits SurveyLcgForm

    Private IsK2LightCurve As Boolean

    Public Sub Init(pObsWinForm As ObsWindowForm, Target As KeplerSearchResult, IsK2 As Boolean)
        Try
            SetParentObsWinForm(pObsWinForm)
            IsK2LightCurve = IsK2
            Text = If(IsK2, "K2 data sets - ", "Kepler data sets - ") & Target.Title
            Datasets_LV.Items.Clear()
            For Each Meta As KeplerDatasetMeta In Target.Datasets
                Dim Item As New ListViewItem({Meta.DatasetKey, CStr(Meta.Quarter), Meta.StartDate, Meta.EndDate, Meta.PointsApproxNumLabel, Meta.FitsSizeLabel})
                Item.Checked = ParentObsWin.ContainsDataSet(Meta.DatasetKey)
                Datasets_LV.Items.Add(Item)
            Next
            ParentObsWinForm.KeplerDataSelectorVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Form_KeplerDatasetSelector_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        If Not IsNothing(ParentObsWinForm) Then ParentObsWinForm.KeplerDataSelectorVisible = False
    End Sub

    Private Sub Load_Btn_Click(sender As Object, e As EventArgs) Handles Load_Btn.Click
        Dim Keys As New List(Of String)
        For Each Item As ListViewItem In Datasets_LV.CheckedItems
            Keys.Add(Item.Text)
        Next
        Try
            ParentObsWinForm.Kepler1LCIsBuilding = True
            Kepler1_LoadData(Keys.ToArray, IsK2LightCurve)
        Catch ex As Exception
            LogException(ex, False)
        Finally
            ParentObsWinForm.Kepler1LCIsBuilding = False
        End Try
        Close()
    End Sub

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        Close()
    End Sub

End Class
