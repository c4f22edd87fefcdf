Option Compare Text

Imports System.Globalization
Imports System.Net

''' <summary>
''' Downloads the observations of a star from the AAVSO International Database into the window:
''' one set holding every observation (band as filter, observer code as code), optionally limited
''' to a JD range, to some observer codes and to some bands. The observers become the window's
''' contributors, and the window is marked as an AAVSO light curve.
''' </summary>
Public Class Form_AAVSOlcg
    Inherits SurveyLcgForm

    ' AAVSO VSX observation service, delimited text with a header line.
    Private Const AAVSOObservationsUrl As String = "https://www.aavso.org/vsx/index.php?view=api.delim&delimiter=@@@&ident="
    Private Const AAVSODelimiter As String = "@@@"

    Public Sub InitializeForm(pObsWinForm As ObsWindowForm)
        Try
            SetParentObsWinForm(pObsWinForm)
            Text = "AAVSO light curve - " & ParentObsWinForm.Text
            With Belreno.PM.AAVSOlcg
                ShowUsedNames(StarName_CB, .UsedStarNamesList, .StarName)
                FromDate_TB.Text = .FromDate
                ToDate_TB.Text = .ToDate
                ObsCodeFilter_TB.Text = .ObsCodeFilter
                BandsFilter_TB.Text = .BandsFilter
                SetValue(MarkerSize_UD, .MarkerSize)
                ShowMagErrorBars_CB.Checked = .ShowMagErrorBars
            End With
            ParentObsWinForm.AAVSOlcgFormVisible = True
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Download_Btn_Click(sender As Object, e As EventArgs) Handles Download_Btn.Click
        Dim StarName As String = StarName_CB.Text.Trim
        If StarName.Length = 0 OrElse (FromDate_TB.Text.Trim.Length > 0 AndAlso Not IsValidJD(FromDate_TB.Text)) OrElse (ToDate_TB.Text.Trim.Length > 0 AndAlso Not IsValidJD(ToDate_TB.Text)) Then
            MsgBox("Please enter the star name and, if wanted, the JD range (e.g. 2459000.5).", MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If
        With Belreno.PM.AAVSOlcg
            .StarName = StarName
            .FromDate = FromDate_TB.Text.Trim
            .ToDate = ToDate_TB.Text.Trim
            .ObsCodeFilter = ObsCodeFilter_TB.Text.Trim
            .BandsFilter = BandsFilter_TB.Text.Trim
            .MarkerSize = MarkerSize_UD.Value
            .ShowMagErrorBars = ShowMagErrorBars_CB.Checked
        End With
        Dim NewSet As ObsSet = Nothing
        Try
            Download_Btn.Enabled = False
            ParentObsWinForm.AAVSOLCisBuilding = True
            set_wait_cursor(True)
            Dim Url As String = AAVSOObservationsUrl & Uri.EscapeDataString(StarName)
            If Belreno.PM.AAVSOlcg.FromDate.Length > 0 Then Url &= "&fromjd=" & Belreno.PM.AAVSOlcg.FromDate
            If Belreno.PM.AAVSOlcg.ToDate.Length > 0 Then Url &= "&tojd=" & Belreno.PM.AAVSOlcg.ToDate
            Dim Answer As String
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Using Client As New WebClient
                Answer = Client.DownloadString(Url)
            End Using
            NewSet = AddSurveySet("AAVSO " & StarName, StarName, Belreno.PM.AAVSOlcg.MarkerSize, Belreno.PM.AAVSOlcg.ShowMagErrorBars)
            NewSet.Observer = "AAVSO"
            ReadObservations(Answer, NewSet)
            set_wait_cursor(False)
            If FinishDownload({NewSet}, StarName) Then
                ParentObsWin.IsAAVSOLightCurve = True
                ParentObsWinForm.Reset_ObsWin_MainMenu_ToolBar_Buttons()
                RememberName(Belreno.PM.AAVSOlcg.UsedStarNamesList, StarName)
            Else
                MsgBox("The AAVSO database returned no observations for " & StarName & " with these limits.", MsgBoxStyle.Exclamation, Text)
            End If
        Catch ex As Exception
            set_wait_cursor(False)
            DropEmptySets({NewSet})
            MsgBox("The AAVSO observations could not be downloaded: " & ex.Message, MsgBoxStyle.Critical, Text)
            LogException(ex, True)
        Finally
            ParentObsWinForm.AAVSOLCisBuilding = False
            Download_Btn.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Fills the set from the delimited answer (columns found by their header names) and adds each
    ''' observer to the window's contributors; observations outside the code and band lists are left
    ''' out.
    ''' </summary>
    Private Sub ReadObservations(Answer As String, TargetSet As ObsSet)
        Dim Lines() As String = Answer.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        Dim Obs As New List(Of ObsSet.Observation)
        If Lines.Length > 1 Then
            Dim Header As List(Of String) = Lines(0).Split(New String() {AAVSODelimiter}, StringSplitOptions.None).ToList
            Dim cJD As Integer = Header.IndexOf("JD"), cMag As Integer = Header.IndexOf("mag"), cErr As Integer = Header.IndexOf("uncert")
            Dim cCode As Integer = Header.IndexOf("by"), cBand As Integer = Header.IndexOf("band"), cFainter As Integer = Header.IndexOf("fainterThan")
            Dim cName As Integer = Header.IndexOf("obsName"), cCountry As Integer = Header.IndexOf("obsCountry"), cAffil As Integer = Header.IndexOf("obsAffil")
            Dim Codes As String() = SplitList(Belreno.PM.AAVSOlcg.ObsCodeFilter), Bands As String() = SplitList(Belreno.PM.AAVSOlcg.BandsFilter)
            If cJD < 0 OrElse cMag < 0 Then Throw New FormatException(Lines(0))
            For i As Integer = 1 To Lines.Length - 1
                Dim f() As String = Lines(i).Split(New String() {AAVSODelimiter}, StringSplitOptions.None)
                Dim o As New ObsSet.Observation
                If f.Length < Header.Count OrElse Not Double.TryParse(f(cJD), NumberStyles.Float, CultureInfo.InvariantCulture, o.jd) OrElse
                   Not Double.TryParse(f(cMag).TrimStart("<"c), NumberStyles.Float, CultureInfo.InvariantCulture, o.mag) Then Continue For
                o.ObsCode = If(cCode >= 0, f(cCode), "")
                o.Filter = If(cBand >= 0, f(cBand), "")
                If Codes.Length > 0 AndAlso Not Codes.Contains(o.ObsCode, StringComparer.OrdinalIgnoreCase) Then Continue For
                If Bands.Length > 0 AndAlso Not Bands.Contains(o.Filter, StringComparer.OrdinalIgnoreCase) Then Continue For
                If cErr < 0 OrElse Not Double.TryParse(f(cErr), NumberStyles.Float, CultureInfo.InvariantCulture, o.mag_error) OrElse o.mag_error <= 0 Then o.mag_error = 9.99E+101
                o.FainterThan = f(cMag).StartsWith("<") OrElse (cFainter >= 0 AndAlso f(cFainter) = "1")
                o.Active = True
                o.ObsSetKey = TargetSet.Key
                Obs.Add(o)
                TargetSet.SetMinMaxJD(o.jd)
                TargetSet.SetMinMaxMag(o.mag)
                If o.ObsCode.Length > 0 Then ParentObsWin.AddAAVSOContributor(o.ObsCode, If(cName >= 0, f(cName), ""), If(cCountry >= 0, f(cCountry), ""), If(cAffil >= 0, f(cAffil), ""))
            Next
        End If
        TargetSet.obs = Obs.ToArray
    End Sub

    Private Shared Function SplitList(Text As String) As String()
        Return Text.Split(New Char() {","c, ";"c, " "c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
