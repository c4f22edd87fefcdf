Imports System.Drawing
Imports Belreno

' The phase diagram: observations of a light-curve window folded on the period window's frequency
' and epoch, the two-cycle view and the binned mean curve.
<Collection("Main form")>
Public Class PhaseTests
    Private Const Epoch As Double = 2459000.0
    Private Const Freq As Double = 2.0

    ' A light-curve window with two sets, a period window on it and a phase window opened on
    ' the period window as the program binds them. Phase p of set 1 lies at Epoch + p / Freq.
    Private Function OpenPhaseWindow(phases As Double(), mags As Double(), Optional Inactive As Integer = -1) As PhaseWindowForm
        Dim win As ObsWindow = FileFormatTests.MainForm().CreateNewObsWin(False, True)
        Dim s As New ObsSet, extra As New ObsSet
        ReDim s.obs(phases.Length - 1)
        For i As Integer = 0 To phases.Length - 1
            s.obs(i) = New ObsSet.Observation With {.jd = Epoch + (i Mod 3 + phases(i)) / Freq, .mag = mags(i), .Active = (i <> Inactive)}
        Next
        extra.obs = {New ObsSet.Observation With {.jd = Epoch - 10 + 0.9 / Freq, .mag = 11.0, .Active = True}}
        win.ObsSetAdd(s, "one", "", Color.Red, 5, Color.Silver, True, False)
        win.ObsSetAdd(extra, "two", "", Color.Blue, 5, Color.Silver, True, False)

        Dim per As New PerWindow With {.UserDefinedEpoch = True, .UserDefinedEpochValue = Epoch}
        Dim perForm As New PerWindowForm With {.ParentObsWin = win, .ParentPerWin = per, .FrequencyIndicatorFreq = Freq}
        per.SetPerWinForm(perForm)
        ReDim per.a(phases.Length - 1)
        For i As Integer = 0 To phases.Length - 1
            per.a(i) = New PerWindow.pObservation With {.jd = s.obs(i).jd, .mag = s.obs(i).mag}
        Next
        per.BigN = phases.Length - 1
        Dim phaseWin As New PhaseWindow
        Dim form As New PhaseWindowForm
        phaseWin.SetPhaseWinForm(form)
        form.InitAfterLoading(perForm, phaseWin)
        Return form
    End Function

    <Fact>
    Public Sub ActiveObservationsAreFoldedOnFrequencyAndEpochWithTheirSetColour()
        Dim form = OpenPhaseWindow({0.1, 0.25, 0.75}, {12.0, 12.5, 13.0}, Inactive:=1)
        Dim points = form.ParentPhaseWin.PhasePoints
        Assert.Equal(3, points.Count)
        Assert.Equal({0.1, 0.75, 0.9}, points.Select(Function(p) Math.Round(p.phase, 9)))
        Assert.Equal({12.0, 13.0, 11.0}, points.Select(Function(p) p.mag))
        Assert.Equal({Color.Red.ToArgb, Color.Red.ToArgb, Color.Blue.ToArgb}, points.Select(Function(p) p.obscolor.ToArgb))
        ' The window shows two cycles.
        Assert.Equal(0.0, form.ParentPhaseWin.XAxisMinOvershootValue)
        Assert.Equal(2.0, form.ParentPhaseWin.XAxisMaxOvershootValue)
    End Sub

    <Fact>
    Public Sub EpochChangeShiftsEveryPhase()
        Dim form = OpenPhaseWindow({0.1, 0.6}, {12.0, 13.0})
        form.ParentPerWin.UserDefinedEpochValue = Epoch + 0.25 / Freq
        form.SetNewTitle()
        Assert.Equal({0.85, 0.35, 0.65}, form.ParentPhaseWin.PhasePoints.Select(Function(p) Math.Round(p.phase, 9)))
        ' Without an epoch of the user's the centre of the observations is the epoch.
        form.ParentPerWin.UserDefinedEpoch = False
        form.SetNewTitle()
        Dim centre As Double = (form.ParentPerWin.a(0).jd + form.ParentPerWin.a(1).jd) / 2
        Assert.Equal(Base.Frac((form.ParentPerWin.a(0).jd - centre) * Freq), form.ParentPhaseWin.PhasePoints(0).phase, 9)
    End Sub

    <Fact>
    Public Sub PointsAreRepeatedForEveryCycleInTheRange()
        Dim form = OpenPhaseWindow({0.1, 0.75}, {12.0, 13.0})
        Dim phaseWin = form.ParentPhaseWin
        Assert.Equal({0.1, 1.1, 0.75, 1.75, 0.9, 1.9}, phaseWin.GetPhasePoints(0, 2).Select(Function(p) Math.Round(p.phase, 9)))
        Assert.Equal({-0.9, 0.1, -0.25, 0.75, -0.1, 0.9}, phaseWin.GetPhasePoints(-1, 1).Select(Function(p) Math.Round(p.phase, 9)))
        Assert.Equal({0.75}, phaseWin.GetPhasePoints(0.5, 0.8).Select(Function(p) Math.Round(p.phase, 9)))
    End Sub

    <Fact>
    Public Sub MeanCurveIsTheMeanOfTheBinsOfAllCovers()
        ' 40 points evenly over the cycle: 12 mag in the first half, 13 mag in the second.
        Dim phases = Enumerable.Range(0, 40).Select(Function(k) (k + 0.5) / 40).ToArray
        Dim form = OpenPhaseWindow(phases, phases.Select(Function(p) If(p < 0.5, 12.0, 13.0)).ToArray)
        Dim PM = FileFormatTests.MainForm().PM
        PM.MainLevel.PhaseWinNbrBins = 4
        PM.MainLevel.PhaseWinNbrCovers = 2
        form.FitMeanCurveToPoints()
        Assert.True(form.MeanCurveVisible)
        ' Eight bin centres (four bins, shifted by half a bin in the second cover), a lead-in
        ' point left of 0 and a copy of every centre one cycle later.
        Dim means = {12.25, 12.0, 12.0, 12.25, 12.75, 13.0, 13.0, 12.75}
        Dim expected As New List(Of PointF) From {New PointF(-0.125F, 12.75F)}
        For cycle As Integer = 0 To 1
            For i As Integer = 0 To 7
                expected.Add(New PointF(CSng(cycle + (i + 0.5) / 8), CSng(means(i))))
            Next
        Next
        Assert.Equal(expected, form.MeanCurvePoints)
        Assert.Equal(1.0, form.MeanAmpl, 9)
    End Sub
End Class
