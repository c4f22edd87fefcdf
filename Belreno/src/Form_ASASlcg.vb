Option Compare Text

''' <summary>
''' Downloads the ASAS-3 light curve at a position (File_ASAS_3: the ASAS id is built from the
''' position, its file fetched) and reads that file into the window as File > Open does (File_ASAS),
''' one set per data block, drawn with the marker size and error bars chosen here.
''' </summary>
Public Class Form_ASASlcg
    Inherits SurveyLcgForm

    Public Sub InitializeForm(pObsWinForm As ObsWindowForm)
        Try
            SetParentObsWinForm(pObsWinForm)
            Text = "ASAS-3 light curve - " & ParentObsWinForm.Text
            With Belreno.PM.ASASlcg
                ShowUsedNames(StarName_CB, .UsedStarNamesList, .StarName)
                SetValue(MarkerSize_UD, .MarkerSize)
                ShowMagErrorBars_CB.Checked = .ShowMagErrorBars
            End With
            ParentObsWinForm.ASASlcgFormVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Download_Btn_Click(sender As Object, e As EventArgs) Handles Download_Btn.Click
        Dim RA, Dec As Double
        Dim Position As String = StarName_CB.Text.Trim
        If Not ReadPosition(Position, RA, Dec) Then Exit Sub
        With Belreno.PM.ASASlcg
            .StarName = Position
            .MarkerSize = MarkerSize_UD.Value
            .ShowMagErrorBars = ShowMagErrorBars_CB.Checked
        End With
        Dim ASASid As String = ""
        Dim FileName As String = ""
        Try
            Download_Btn.Enabled = False
            ParentObsWinForm.ASASLCisBuilding = True
            If Not ConifigSearchStringForASAS(CStr(RA) & " " & CStr(Dec), ASASid) OrElse Not GetASASFile(ASASid, FileName) Then
                MsgBox("No ASAS-3 light curve could be downloaded for " & Position & ".", MsgBoxStyle.Exclamation, Text)
                Exit Try
            End If
            ConnectASASFileToObsWin(ParentObsWin)
            ' The reader replaces the window's sets, and closes the window when the file is unreadable.
            If Not ConvertASASFileToDataObjects(FileName, ParentObsWin) Then Exit Try
            For Each s As ObsSet In ParentObsWin.ObsSets
                s.MarkerSize = Belreno.PM.ASASlcg.MarkerSize
                s.MagErrorVisible = Belreno.PM.ASASlcg.ShowMagErrorBars
            Next
            If FinishDownload(ParentObsWin.ObsSets.ToList, ParentObsWinForm.TitleLabel.Text) Then RememberName(Belreno.PM.ASASlcg.UsedStarNamesList, Position)
        Catch ex As Exception
            LogException(ex, False)
        Finally
            If FileName.Length > 0 Then
                Try
                    IO.File.Delete(FileName)
                Catch ex As Exception
                End Try
            End If
            ParentObsWinForm.ASASLCisBuilding = False
            If Not IsDisposed Then Download_Btn.Enabled = True
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
