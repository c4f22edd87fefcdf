Imports System.Globalization

''' <summary>
''' Shifts one observation set (or all sets of the window) in time and brightness. The offsets are
''' typed, or taken as the difference between two points picked on the chart: while a pick is
''' pending, the window's chart hands the clicked point to TimeBrightnessOffsetFromChart.
''' </summary>
Public Class TimeBrightnessOffsetForm
    Private ParentObsWinForm As ObsWindowForm
    ''' <summary>Nothing: every set of the window.</summary>
    Private TargetObsSet As ObsSet

    Public Sub BindToObsWindowForm(cParentForm As ObsWindowForm, cObsSet As ObsSet)
        ParentObsWinForm = cParentForm
        TargetObsSet = cObsSet
        Text = "Time and brightness offset - " & cParentForm.Text
        If cObsSet IsNot Nothing Then Target_Lbl.Text = "Observation set: " & If(cObsSet.Description <> "", cObsSet.Description, cObsSet.StarName)
    End Sub

    ''' <summary>The chart point picked for the pending end (from or to).</summary>
    Public Sub TimeBrightnessOffsetFromChart(JD As Double, Mag As Double)
        If ParentObsWinForm.MouseInTimeBrightnessOffsetMode_Start Then
            StartJD_TB.Text = FormatJD(JD)
            StartMag_TB.Text = FormatMag(Mag)
        ElseIf ParentObsWinForm.MouseInTimeBrightnessOffsetMode_End Then
            EndJD_TB.Text = FormatJD(JD)
            EndMag_TB.Text = FormatMag(Mag)
        End If
        SetPickMode(False, False)
        Dim JD1, Mag1, JD2, Mag2 As Double
        If ReadNumber(StartJD_TB, JD1) AndAlso ReadNumber(StartMag_TB, Mag1) AndAlso ReadNumber(EndJD_TB, JD2) AndAlso ReadNumber(EndMag_TB, Mag2) Then
            TimeOffset_TB.Text = FormatJD(JD2 - JD1)
            MagOffset_TB.Text = FormatMag(Mag2 - Mag1)
        End If
        BringToFront()
    End Sub

    Private Sub PickStart_Btn_Click(sender As Object, e As EventArgs) Handles PickStart_Btn.Click
        SetPickMode(True, False)
    End Sub

    Private Sub PickEnd_Btn_Click(sender As Object, e As EventArgs) Handles PickEnd_Btn.Click
        SetPickMode(False, True)
    End Sub

    Private Sub SetPickMode(PickStart As Boolean, PickEnd As Boolean)
        ParentObsWinForm.MouseInTimeBrightnessOffsetMode_Start = PickStart
        ParentObsWinForm.MouseInTimeBrightnessOffsetMode_End = PickEnd
        ParentObsWinForm.Cursor = If(PickStart OrElse PickEnd, Cursors.Cross, Cursors.Default)
    End Sub

    ''' <summary>Adds the offsets to every observation of the target sets, then redraws.</summary>
    Private Sub Apply_Btn_Click(sender As Object, e As EventArgs) Handles Apply_Btn.Click
        Dim TimeOffset, MagOffset As Double
        If Not ReadNumber(TimeOffset_TB, TimeOffset) OrElse Not ReadNumber(MagOffset_TB, MagOffset) Then
            MsgBox("The offsets must be numbers.", vbExclamation, Text)
            Exit Sub
        End If
        Try
            set_wait_cursor(True)
            Dim Targets As List(Of ObsSet) = If(TargetObsSet Is Nothing, ParentObsWinForm.ParentObsWin.ObsSets, New List(Of ObsSet) From {TargetObsSet})
            For Each s As ObsSet In Targets
                If s.obs Is Nothing Then Continue For
                For i As Long = 0 To s.obs.LongLength - 1
                    s.obs(i).jd += TimeOffset
                    s.obs(i).mag += MagOffset
                Next
                s.CalculateExtremumValuesDataOnly()
                ParentObsWinForm.PropagateObsSetChangesInOChart(s)
            Next
            ' Applied once: a second click would shift again.
            TimeOffset_TB.Text = "0"
            MagOffset_TB.Text = "0"
            ParentObsWinForm.RedrawObsWin(True)
            set_wait_cursor(False)
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

    ' The MDI parent is set before the window exists (set inside Load, Mono's activation throws).
    Public Sub New()
        InitializeComponent()
        MdiParent = Belreno
    End Sub

    Private Sub TimeBrightnessOffsetForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If ParentObsWinForm Is Nothing Then Exit Sub
        SetPickMode(False, False)
        ParentObsWinForm.TimeBrightnessOffSetFormVisible = False
    End Sub

    Private Shared Function ReadNumber(Box As TextBox, ByRef Value As Double) As Boolean
        Return Double.TryParse(Box.Text.Trim, NumberStyles.Float, CultureInfo.InvariantCulture, Value)
    End Function

    Private Shared Function FormatJD(Value As Double) As String
        Return FormatDecimals(Value, Belreno.PM.MainLevel.TimeSignificantDigits)
    End Function

    Private Shared Function FormatMag(Value As Double) As String
        Return FormatDecimals(Value, Belreno.PM.MainLevel.BrightnessSignificantDigits)
    End Function
End Class
