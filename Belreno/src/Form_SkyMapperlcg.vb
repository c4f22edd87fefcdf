Option Compare Text

''' <summary>
''' Downloads the SkyMapper light curve at a position into the window (File_SkyMapper): one set per
''' chosen filter (u, v, g, r, i, z) of the object the search (or the user, among several) picked.
''' </summary>
Public Class Form_SkyMapperlcg
    Inherits SurveyLcgForm

    Public Sub InitializeForm(pObsWinForm As ObsWindowForm)
        Try
            SetParentObsWinForm(pObsWinForm)
            Text = "SkyMapper light curve - " & ParentObsWinForm.Text
            With Belreno.PM.SkyMapperlcg
                ShowUsedNames(StarName_CB, .UsedStarNamesList, .StarName)
                SetValue(Radius_UD, .SearchRadius)
                u_CB.Checked = .uFilter
                v_CB.Checked = .vFilter
                g_CB.Checked = .gFilter
                r_CB.Checked = .rFilter
                i_CB.Checked = .iFilter
                z_CB.Checked = .zFilter
                SetValue(MarkerSize_UD, .MarkerSize)
                ShowMagErrorBars_CB.Checked = .ShowMagErrorBars
            End With
            ParentObsWinForm.SMDR2lcgFormVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Download_Btn_Click(sender As Object, e As EventArgs) Handles Download_Btn.Click
        Dim RA, Dec As Double
        Dim Position As String = StarName_CB.Text.Trim
        Dim Filters() As CheckBox = {u_CB, v_CB, g_CB, r_CB, i_CB, z_CB}
        If Not ReadPosition(Position, RA, Dec) Then Exit Sub
        If Not Filters.Any(Function(f) f.Checked) Then
            MsgBox("Please choose at least one filter.", MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If
        With Belreno.PM.SkyMapperlcg
            .StarName = Position
            .SearchRadius = Radius_UD.Value
            .uFilter = u_CB.Checked
            .vFilter = v_CB.Checked
            .gFilter = g_CB.Checked
            .rFilter = r_CB.Checked
            .iFilter = i_CB.Checked
            .zFilter = z_CB.Checked
            .MarkerSize = MarkerSize_UD.Value
            .ShowMagErrorBars = ShowMagErrorBars_CB.Checked
        End With
        ' Sets without a key (filters not chosen) are left alone by the reader.
        Dim Sets(5) As ObsSet
        Try
            Download_Btn.Enabled = False
            ParentObsWinForm.SMDR2LCisBuilding = True
            SkyMapperInitializeModuleVariables(ParentObsWin)
            For k As Integer = 0 To 5
                Sets(k) = If(Filters(k).Checked, AddSurveySet("SkyMapper " & Filters(k).Text, Position, Belreno.PM.SkyMapperlcg.MarkerSize, Belreno.PM.SkyMapperlcg.ShowMagErrorBars), New ObsSet)
            Next
            ' The reader hands the picked object's title back through ObjectName.
            Dim ObjectName As String = Position
            If Not SkyMapper_GetObservations(Sets(0), Sets(1), Sets(2), Sets(3), Sets(4), Sets(5), RA, Dec, Belreno.PM.SkyMapperlcg.SearchRadius, ObjectName) Then
                For Each s As ObsSet In Sets
                    s.obs = Nothing
                Next
            End If
            If FinishDownload(Sets, ObjectName) Then RememberName(Belreno.PM.SkyMapperlcg.UsedStarNamesList, Position)
        Catch ex As Exception
            DropEmptySets(Sets)
            LogException(ex, False)
        Finally
            ParentObsWinForm.SMDR2LCisBuilding = False
            Download_Btn.Enabled = True
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
