Option Compare Text

''' <summary>
''' Downloads the Pan-STARRS light curve at a position into the window (File_PanSTARRS): one set per
''' chosen filter (g, r, i, z, y) of the object the search (or the user, among several) picked,
''' keeping the detections of at least the chosen frame quality.
''' </summary>
Public Class Form_PanSTARRSlcg
    Inherits SurveyLcgForm

    Public Sub InitializeForm(pObsWinForm As ObsWindowForm)
        Try
            SetParentObsWinForm(pObsWinForm)
            Text = "Pan-STARRS light curve - " & ParentObsWinForm.Text
            With Belreno.PM.PanSTARRSlcg
                ShowUsedNames(StarName_CB, .UsedStarNamesList, .StarName)
                SetValue(Radius_UD, .SearchRadius)
                SetValue(Quality_UD, .Quality)
                g_CB.Checked = .gFilter
                r_CB.Checked = .rFilter
                i_CB.Checked = .iFilter
                z_CB.Checked = .zFilter
                y_CB.Checked = .yFilter
                SetValue(MarkerSize_UD, .MarkerSize)
                ShowMagErrorBars_CB.Checked = .ShowMagErrorBars
            End With
            ParentObsWinForm.PanSTARRSlcgFormVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Download_Btn_Click(sender As Object, e As EventArgs) Handles Download_Btn.Click
        Dim RA, Dec As Double
        Dim Position As String = StarName_CB.Text.Trim
        Dim Filters() As CheckBox = {g_CB, r_CB, i_CB, z_CB, y_CB}
        If Not ReadPosition(Position, RA, Dec) Then Exit Sub
        If Not Filters.Any(Function(f) f.Checked) Then
            MsgBox("Please choose at least one filter.", MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If
        With Belreno.PM.PanSTARRSlcg
            .StarName = Position
            .SearchRadius = Radius_UD.Value
            .Quality = Quality_UD.Value
            .gFilter = g_CB.Checked
            .rFilter = r_CB.Checked
            .iFilter = i_CB.Checked
            .zFilter = z_CB.Checked
            .yFilter = y_CB.Checked
            .MarkerSize = MarkerSize_UD.Value
            .ShowMagErrorBars = ShowMagErrorBars_CB.Checked
        End With
        ' Sets without a key (filters not chosen) are left alone by the reader.
        Dim Sets(4) As ObsSet
        Try
            Download_Btn.Enabled = False
            ParentObsWinForm.PanSTARRSLCisBuilding = True
            Folder_InitializeEnvironment(ParentObsWin)
            For k As Integer = 0 To 4
                Sets(k) = If(Filters(k).Checked, AddSurveySet("PanSTARRS " & Filters(k).Text, Position, Belreno.PM.PanSTARRSlcg.MarkerSize, Belreno.PM.PanSTARRSlcg.ShowMagErrorBars), New ObsSet)
            Next
            With Belreno.PM.PanSTARRSlcg
                If Not File_PanSTARRS.import(Sets(0), Sets(1), Sets(2), Sets(3), Sets(4), RA, Dec, .SearchRadius, .Quality) Then
                    For Each s As ObsSet In Sets
                        s.obs = Nothing
                    Next
                End If
            End With
            If FinishDownload(Sets, Position) Then RememberName(Belreno.PM.PanSTARRSlcg.UsedStarNamesList, Position)
        Catch ex As Exception
            DropEmptySets(Sets)
            LogException(ex, False)
        Finally
            ParentObsWinForm.PanSTARRSLCisBuilding = False
            Download_Btn.Enabled = True
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
