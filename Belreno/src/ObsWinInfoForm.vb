Option Compare Text

Imports System.Text.RegularExpressions

''' <summary>
''' Information about one ObsWindowForm: the window's totals (observations, time and brightness
''' ranges, mean and spread of the active ones, cursors) and one line per observation set.
''' </summary>
Public Class ObsWinInfoForm

    Private ParentObsWinForm As ObsWindowForm

    ' The MDI parent is set before the window exists (set inside Load, Mono's activation throws).
    Public Sub New()
        InitializeComponent()
        MdiParent = Belreno
    End Sub

    Private Sub ObsWinInfoForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.Manual
        Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
    End Sub

    Private Sub ObsWinInfoForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not IsNothing(ParentObsWinForm) Then ParentObsWinForm.ObsWinInfoFormVisible = False
    End Sub

    Private Sub ObsWinInfoForm_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        BringToFront()
    End Sub

    ''' <summary>Binds the form to a window; UpdateInfo then fills it.</summary>
    Public Sub FillControls(ByVal pObsWinForm As ObsWindowForm)
        ParentObsWinForm = pObsWinForm
        ParentObsWinForm.ObsWinInfoFormVisible = True
        With Sets_LV
            .Columns.Clear()
            .Columns.Add("Set", 120)
            .Columns.Add("Observer", 80)
            .Columns.Add("Obs.", 50, HorizontalAlignment.Right)
            .Columns.Add("Active", 50, HorizontalAlignment.Right)
            .Columns.Add("First JD", 90, HorizontalAlignment.Right)
            .Columns.Add("Last JD", 90, HorizontalAlignment.Right)
        End With
    End Sub

    Public Sub UpdateInfo()
        Try
            If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
            Dim ObsWin As ObsWindow = ParentObsWinForm.ParentObsWin
            Dim tdigits As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
            Dim bdigits As Integer = Belreno.PM.MainLevel.BrightnessSignificantDigits
            Text = "Info of " & ParentObsWinForm.Text
            Dim All As List(Of ObsSet.Observation) = ObsWin.GetObservationList(False)
            Dim Act As List(Of ObsSet.Observation) = ObsWin.GetObservationList(True)
            Dim Info As New System.Text.StringBuilder
            Info.AppendLine("Observation sets: " & ObsWin.ObsSets.Count)
            Info.AppendLine("Observations: " & All.Count & " (active: " & Act.Count & ")")
            If All.Count > 0 Then
                Info.AppendLine("JD: " & FormatDecimals(All.Min(Function(o) o.jd), tdigits) & " - " & FormatDecimals(All.Max(Function(o) o.jd), tdigits) &
                                "  (" & FormatDecimals(All.Max(Function(o) o.jd) - All.Min(Function(o) o.jd), tdigits) & " d)")
                Info.AppendLine("Brightness: " & FormatDecimals(All.Min(Function(o) o.mag), bdigits) & " - " & FormatDecimals(All.Max(Function(o) o.mag), bdigits))
            End If
            If Act.Count > 1 Then
                Dim Mean As Double = Act.Average(Function(o) o.mag)
                Dim SD As Double = Math.Sqrt(Act.Sum(Function(o) (o.mag - Mean) ^ 2) / (Act.Count - 1))
                Info.AppendLine("Mean brightness (active): " & FormatDecimals(Mean, bdigits) & " ± " & FormatDecimals(SD, bdigits))
            End If
            With ParentObsWinForm
                If .LeftMarginCursorVisible Then Info.AppendLine("Left margin cursor: JD " & FormatDecimals(.LeftMarginCursorJD, tdigits))
                If .RightMarginCursorVisible Then Info.AppendLine("Right margin cursor: JD " & FormatDecimals(.RightMarginCursorJD, tdigits))
                If .ExtremumCursorVisible Then Info.AppendLine("Extremum: JD " & FormatDecimals(.ExtremumCursorJD, tdigits) & " ± " & FormatDecimals(.ExtremumCursorJDErr, tdigits))
            End With
            Info_TB.Text = Info.ToString
            Sets_LV.Items.Clear()
            For Each s As ObsSet In ObsWin.ObsSets
                Dim SetObs As ObsSet.Observation() = If(s.obs, New ObsSet.Observation() {})
                Dim Item As New ListViewItem(s.Description)
                Item.SubItems.Add(s.Observer)
                Item.SubItems.Add(SetObs.Length.ToString)
                Item.SubItems.Add(SetObs.Count(Function(o) o.Active).ToString)
                Item.SubItems.Add(If(SetObs.Length > 0, FormatDecimals(SetObs.Min(Function(o) o.jd), tdigits), ""))
                Item.SubItems.Add(If(SetObs.Length > 0, FormatDecimals(SetObs.Max(Function(o) o.jd), tdigits), ""))
                Item.ForeColor = s.MarkerColor
                Sets_LV.Items.Add(Item)
            Next
            DisplayRaDec()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' The star and, when its designation holds them (e.g. J123456.7+123456 or ASAS 123456+1234.5),
    ''' its right ascension and declination.
    ''' </summary>
    Public Sub DisplayRaDec()
        Try
            If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
            Dim StarName As String = ParentObsWinForm.ParentObsWin.ObsSets.Select(Function(s) s.StarName).FirstOrDefault(Function(n) Not String.IsNullOrEmpty(n))
            If String.IsNullOrEmpty(StarName) Then StarName = ParentObsWinForm.TitleLabel.Text
            Star_Lbl.Text = "Star: " & StarName
            Dim m As Match = Regex.Match(StarName, "(\d{2})(\d{2})(\d{2}(?:\.\d+)?)\s*([+-])(\d{2})(\d{2})(\d{2}(?:\.\d+)?|\.\d+)?")
            If Not m.Success Then
                RaDec_Lbl.Text = ""
                Exit Sub
            End If
            Dim DecMinutes As String = m.Groups(6).Value
            Dim DecSeconds As String = m.Groups(7).Value
            If DecSeconds.StartsWith(".") Then
                DecSeconds = FormatDecimals(60 * Val("0" & DecSeconds), 0)
            End If
            RaDec_Lbl.Text = "RA " & m.Groups(1).Value & "h " & m.Groups(2).Value & "m " & m.Groups(3).Value & "s   Dec " &
                             m.Groups(4).Value & m.Groups(5).Value & "° " & DecMinutes & "' " & If(DecSeconds = "", "00", DecSeconds) & """"
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Refresh_Btn_Click(sender As Object, e As EventArgs) Handles Refresh_Btn.Click
        UpdateInfo()
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
