Option Compare Text

Imports System.Globalization

''' <summary>
''' Downloads a ZTF light curve into the window: from IRSA (data releases, g/r/i, by position;
''' File_ZTF_Irsa) or from the Lasair broker (alert photometry, g/r, by ZTF object name or by
''' position; File_ZTF_Lasair). One set per filter.
''' </summary>
Public Class Form_ZTFlcg
    Inherits SurveyLcgForm

    Public Sub InitializeForm(pObsWinForm As ObsWindowForm)
        Try
            SetParentObsWinForm(pObsWinForm)
            Text = "ZTF light curve - " & ParentObsWinForm.Text
            With Belreno.PM.ZTFlcg
                ShowUsedNames(StarName_CB, .UsedStarNamesList, .StarName)
                SetValue(Radius_UD, .SearchRadius)
                Irsa_RB.Checked = .IrsaIsSource
                Lasair_RB.Checked = Not .IrsaIsSource
                g_CB.Checked = .gFilter
                r_CB.Checked = .rFilter
                i_CB.Checked = .iFilter
                SetValue(MarkerSize_UD, .MarkerSize)
                ShowMagErrorBars_CB.Checked = .ShowMagErrorBars
                gLasair_CB.Checked = .gLasairFilter
                rLasair_CB.Checked = .rLasairFilter
                DiffMag_CB.Checked = .DiffMag
                SetValue(MarkerSizeLasair_UD, .MarkerSizeLasair)
                ShowMagErrorBarsLasair_CB.Checked = .ShowMagErrorBarsLasair
            End With
            ParentObsWinForm.ZTFlcgFormVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Source_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Irsa_RB.CheckedChanged, Lasair_RB.CheckedChanged
        Irsa_GB.Enabled = Irsa_RB.Checked
        Lasair_GB.Enabled = Lasair_RB.Checked
    End Sub

    Private Sub Download_Btn_Click(sender As Object, e As EventArgs) Handles Download_Btn.Click
        Dim RA, Dec As Double
        Dim Target As String = StarName_CB.Text.Trim
        ' A Lasair object is asked for by its ZTF name; anything else is a position.
        Dim ByName As Boolean = Lasair_RB.Checked AndAlso Target Like "ZTF*" AndAlso Not Target.Contains(" ")
        If Not ByName AndAlso Not ReadPosition(Target, RA, Dec) Then Exit Sub
        With Belreno.PM.ZTFlcg
            .StarName = Target
            .SearchRadius = Radius_UD.Value
            .IrsaIsSource = Irsa_RB.Checked
            .gFilter = g_CB.Checked
            .rFilter = r_CB.Checked
            .iFilter = i_CB.Checked
            .MarkerSize = MarkerSize_UD.Value
            .ShowMagErrorBars = ShowMagErrorBars_CB.Checked
            .gLasairFilter = gLasair_CB.Checked
            .rLasairFilter = rLasair_CB.Checked
            .DiffMag = DiffMag_CB.Checked
            .MarkerSizeLasair = MarkerSizeLasair_UD.Value
            .ShowMagErrorBarsLasair = ShowMagErrorBarsLasair_CB.Checked
        End With
        Dim gSet As New ObsSet, rSet As New ObsSet, iSet As New ObsSet
        Try
            Download_Btn.Enabled = False
            ParentObsWinForm.ZTFLCisBuilding = True
            Dim Title As String = Target
            Dim Loaded As Boolean
            With Belreno.PM.ZTFlcg
                If .IrsaIsSource Then
                    If Not (.gFilter OrElse .rFilter OrElse .iFilter) Then Exit Try
                    File_ZTF_Irsa.SetParentObsWin(ParentObsWin)
                    If .gFilter Then gSet = AddSurveySet("ZTF g", Target, .MarkerSize, .ShowMagErrorBars)
                    If .rFilter Then rSet = AddSurveySet("ZTF r", Target, .MarkerSize, .ShowMagErrorBars)
                    If .iFilter Then iSet = AddSurveySet("ZTF i", Target, .MarkerSize, .ShowMagErrorBars)
                    ' IRSA takes the cone as "RA Dec radius" in degrees.
                    Loaded = File_ZTF_Irsa.DownloadZTFLightCurves(rSet, gSet, iSet, String.Format(CultureInfo.InvariantCulture, "{0} {1} {2}", RA, Dec, .SearchRadius / 3600.0))
                Else
                    If Not (.gLasairFilter OrElse .rLasairFilter) Then Exit Try
                    ZTFInitialize(ParentObsWin)
                    ' Lasair's cone search takes "RA,Dec,radius" (radius in arcsec) and lets the
                    ' user pick among several objects.
                    If Not ByName AndAlso Not ZTF_getID(String.Format(CultureInfo.InvariantCulture, "{0},{1},{2}", RA, Dec, .SearchRadius), Title) Then
                        MsgBox(Lang.StringTable.ZTFDownloadFailed, MsgBoxStyle.Exclamation, Text)
                        Exit Try
                    End If
                    If .gLasairFilter Then gSet = AddSurveySet("ZTF Lasair g " & Title, Title, .MarkerSizeLasair, .ShowMagErrorBarsLasair)
                    If .rLasairFilter Then rSet = AddSurveySet("ZTF Lasair r " & Title, Title, .MarkerSizeLasair, .ShowMagErrorBarsLasair)
                    Loaded = ZTF_LoadIntoObsSets_JSON(rSet, gSet, Title, Not .DiffMag)
                End If
            End With
            If Not Loaded Then
                gSet.obs = Nothing
                rSet.obs = Nothing
                iSet.obs = Nothing
            End If
            If FinishDownload({gSet, rSet, iSet}, Title) Then
                RememberName(Belreno.PM.ZTFlcg.UsedStarNamesList, Target)
            ElseIf Loaded Then
                MsgBox(Lang.StringTable.ZTFDownloadFailed, MsgBoxStyle.Exclamation, Text)
            End If
        Catch ex As Exception
            DropEmptySets({gSet, rSet, iSet})
            LogException(ex, False)
        Finally
            ParentObsWinForm.ZTFLCisBuilding = False
            Download_Btn.Enabled = True
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
