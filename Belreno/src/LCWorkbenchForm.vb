Option Compare Text

''' <summary>
''' Light-curve workbench of one observation window: binning of the observations into new sets,
''' a polynomial fit, a LOWESS fit with its outliers, and the mean and spread of the active
''' observations between the margin cursors (optionally drawn on the chart). The settings are kept
''' in PM.LCWB.
''' </summary>
Public Class LCWorkbenchForm

    Private ParentObsWinForm As ObsWindowForm
    ''' <summary>Set by the LOWESS Cancel button; Lowess_fit stops when it sees it.</summary>
    Public LowessCancelClicked As Boolean
    Private JDs() As Double = {}
    Private Mags() As Double = {}
    Private StatMean As Double
    Private StatSD As Double
    Private StatJDMin As Double
    Private StatJDMax As Double
    Private ReadOnly BinUnitDays As Double() = {1.0, 1.0 / 24, 1.0 / 1440}

    ' The MDI parent is set before the window exists (set inside Load, Mono's activation throws).
    Public Sub New()
        InitializeComponent()
        MdiParent = Belreno
    End Sub

    Private Sub LCWorkbenchForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.Manual
        Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
    End Sub

    Private Sub LCWorkbenchForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        SaveSettings()
        If IsNothing(ParentObsWinForm) Then Exit Sub
        ParentObsWinForm.LCWBFormVisible = False
        If MeanStdDev_CB.Checked AndAlso Not ParentObsWinForm.IsDisposed Then ParentObsWinForm.RedrawObsWin(False)
    End Sub

    Private Sub LCWorkbenchForm_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        BringToFront()
    End Sub

    ''' <summary>
    ''' Binds the form to a window, shows the stored settings and takes the window's active
    ''' observations (between the margin cursors when both are set) for the statistics and fits.
    ''' </summary>
    Public Sub fill_arrays(ByVal pObsWinForm As ObsWindowForm)
        Try
            ParentObsWinForm = pObsWinForm
            Text = "Light curve workbench of " & ParentObsWinForm.Text
            BinUnit_CB.Items.Clear()
            BinUnit_CB.Items.AddRange({"days", "hours", "minutes"})
            With Belreno.PM.LCWB
                SetUpDown(BinSize_UD, CDec(If(.BinSize > 0, .BinSize, 1)))
                BinUnit_CB.SelectedIndex = Math.Max(0, Math.Min(2, .BinSizeUnitIndex))
                BinEach_CB.Checked = .BinEach
                GrayOut_CB.Checked = .GrayOutObsSets
                BinColor_Btn.BackColor = ColorOrDefault(.MagColorName, Color.Blue)
                BinErrorColor_Btn.BackColor = ColorOrDefault(.MagErrorColorName, Color.Silver)
                SetUpDown(BinDotSize_UD, If(.MagDotSize > 0, .MagDotSize, 5))
                BinErrorBars_CB.Checked = .ShowMagErrorBars
                SetUpDown(PolyDegree_UD, If(.PolyDegree > 0, .PolyDegree, 2))
                SetUpDown(PolyCurveSize_UD, If(.PolyCurveSize > 0, .PolyCurveSize, 2))
                PolyColor_Btn.BackColor = ColorOrDefault(.PolyColorName, Color.Red)
                SetUpDown(LowessF_UD, If(.LowessF > 0, .LowessF, 30))
                SetUpDown(LowessNSteps_UD, .LowessNSteps)
                SetUpDown(LowessCurveSize_UD, If(.LowessCurveSize > 0, .LowessCurveSize, 2))
                SetUpDown(LowessConfidence_UD, If(.LowessConfidence > 0, .LowessConfidence, 3))
                LowessColor_Btn.BackColor = ColorOrDefault(.LowessColorName, Color.Red)
                If .SelectedTabPageIndex >= 0 AndAlso .SelectedTabPageIndex < WB_TC.TabCount Then WB_TC.SelectedIndex = .SelectedTabPageIndex
            End With
            With ParentObsWinForm.ParentObsWin.Lowess_Parameters
                LowessOutliersVisible_CB.Checked = .OutliersVisible
                LowessOutliersDeactivate_CB.Checked = .OutliersDeactivated
            End With
            Dim Act = ParentObsWinForm.ParentObsWin.GetObservationList(True).Where(Function(o) Not o.FainterThan)
            With ParentObsWinForm
                If .LeftMarginCursorVisible AndAlso .RightMarginCursorVisible Then
                    Dim L As Double = Math.Min(.LeftMarginCursorJD, .RightMarginCursorJD)
                    Dim R As Double = Math.Max(.LeftMarginCursorJD, .RightMarginCursorJD)
                    Act = Act.Where(Function(o) o.jd >= L AndAlso o.jd <= R)
                End If
            End With
            Dim Sorted = Act.OrderBy(Function(o) o.jd).ToList
            JDs = Sorted.Select(Function(o) o.jd).ToArray
            Mags = Sorted.Select(Function(o) o.mag).ToArray
            ShowStatistics()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Function ColorOrDefault(ByVal ColorName As String, ByVal DefaultColor As Color) As Color
        If String.IsNullOrEmpty(ColorName) Then Return DefaultColor
        Return Color.FromName(ColorName)
    End Function

    Private Sub SetUpDown(ByVal UD As NumericUpDown, ByVal Value As Decimal)
        UD.Value = Math.Max(UD.Minimum, Math.Min(UD.Maximum, Value))
    End Sub

    Private Sub SaveSettings()
        With Belreno.PM.LCWB
            .BinSize = CDbl(BinSize_UD.Value)
            .BinSizeUnitIndex = Math.Max(0, BinUnit_CB.SelectedIndex)
            .BinEach = BinEach_CB.Checked
            .GrayOutObsSets = GrayOut_CB.Checked
            .MagColorName = BinColor_Btn.BackColor.Name
            .MagErrorColorName = BinErrorColor_Btn.BackColor.Name
            .MagDotSize = CInt(BinDotSize_UD.Value)
            .ShowMagErrorBars = BinErrorBars_CB.Checked
            .PolyDegree = CInt(PolyDegree_UD.Value)
            .PolyCurveSize = CInt(PolyCurveSize_UD.Value)
            .PolyColorName = PolyColor_Btn.BackColor.Name
            .LowessF = CInt(LowessF_UD.Value)
            .LowessNSteps = CInt(LowessNSteps_UD.Value)
            .LowessCurveSize = CInt(LowessCurveSize_UD.Value)
            .LowessConfidence = CInt(LowessConfidence_UD.Value)
            .LowessColorName = LowessColor_Btn.BackColor.Name
            .SelectedTabPageIndex = WB_TC.SelectedIndex
        End With
    End Sub

    Private Sub Color_Btn_Click(sender As Object, e As EventArgs) Handles BinColor_Btn.Click, BinErrorColor_Btn.Click, PolyColor_Btn.Click, LowessColor_Btn.Click
        Dim Btn As Button = CType(sender, Button)
        Using Dlg As New ColorDialog
            Dlg.Color = Btn.BackColor
            If Dlg.ShowDialog(Me) = DialogResult.OK Then Btn.BackColor = Dlg.Color
        End Using
    End Sub

#Region "Statistics"

    Private Sub ShowStatistics()
        Dim tdigits As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
        Dim bdigits As Integer = Belreno.PM.MainLevel.BrightnessSignificantDigits
        If Mags.Length = 0 Then
            Stat_TB.Text = "No active observations."
            Exit Sub
        End If
        StatMean = Mags.Average
        StatSD = If(Mags.Length > 1, Math.Sqrt(Mags.Sum(Function(m) (m - StatMean) ^ 2) / (Mags.Length - 1)), 0)
        StatJDMin = JDs.First
        StatJDMax = JDs.Last
        Stat_TB.Text = "Observations: " & Mags.Length & vbCrLf &
                       "JD: " & FormatDecimals(StatJDMin, tdigits) & " - " & FormatDecimals(StatJDMax, tdigits) & vbCrLf &
                       "Mean brightness: " & FormatDecimals(StatMean, bdigits) & vbCrLf &
                       "Standard deviation: " & FormatDecimals(StatSD, bdigits) & vbCrLf &
                       "Standard error of the mean: " & FormatDecimals(StatSD / Math.Sqrt(Mags.Length), bdigits) & vbCrLf &
                       "Brightness range: " & FormatDecimals(Mags.Min, bdigits) & " - " & FormatDecimals(Mags.Max, bdigits)
    End Sub

    ''' <summary>
    ''' Draws the mean (solid) and mean ± one standard deviation (dashed) of the workbench's
    ''' observations across their time span, on the window's chart graphics.
    ''' </summary>
    Public Sub DrawMeanStdDevLines()
        Try
            If Not MeanStdDev_CB.Checked OrElse Mags.Length = 0 Then Exit Sub
            If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed OrElse IsNothing(ParentObsWinForm.ChartAreaGraphics) Then Exit Sub
            Dim Area As DataVisualization.Charting.ChartArea = ParentObsWinForm.Chart1.ChartAreas(0)
            Dim X1 As Single = CSng(Area.AxisX.ValueToPixelPosition(StatJDMin))
            Dim X2 As Single = CSng(Area.AxisX.ValueToPixelPosition(StatJDMax))
            Using MeanPen As New Pen(PolyColor_Btn.BackColor, 1), SDPen As New Pen(PolyColor_Btn.BackColor, 1)
                SDPen.DashStyle = Drawing2D.DashStyle.Dash
                For Each Level As Double In {StatMean - StatSD, StatMean, StatMean + StatSD}
                    Dim Y As Single = CSng(Area.AxisY.ValueToPixelPosition(Level))
                    ParentObsWinForm.ChartAreaGraphics.DrawLine(If(Level = StatMean, MeanPen, SDPen), X1, Y, X2, Y)
                Next
            End Using
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub MeanStdDev_CB_CheckedChanged(sender As Object, e As EventArgs) Handles MeanStdDev_CB.CheckedChanged
        If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
        ParentObsWinForm.RedrawObsWin(False)
        DrawMeanStdDevLines()
    End Sub

    Private Sub Refresh_Btn_Click(sender As Object, e As EventArgs) Handles Refresh_Btn.Click
        If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
        fill_arrays(ParentObsWinForm)
        ParentObsWinForm.RedrawObsWin(False)
    End Sub

#End Region

#Region "Binning"

    ''' <summary>
    ''' One new set of bin means (bins of the chosen length from the first observation), for all
    ''' sets together or one per set; the error is the standard error of each bin.
    ''' </summary>
    Private Sub Bin_Btn_Click(sender As Object, e As EventArgs) Handles Bin_Btn.Click
        Try
            If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
            SaveSettings()
            Dim ObsWin As ObsWindow = ParentObsWinForm.ParentObsWin
            Dim BinDays As Double = CDbl(BinSize_UD.Value) * BinUnitDays(Math.Max(0, BinUnit_CB.SelectedIndex))
            Dim Groups As New List(Of KeyValuePair(Of String, List(Of ObsSet.Observation)))
            For Each s As ObsSet In ObsWin.ObsSets.Where(Function(x) Not x.IsBinnedObsSet AndAlso Not IsNothing(x.obs)).ToList
                Dim Points = s.obs.Where(Function(o) o.Active AndAlso Not o.FainterThan).ToList
                If BinEach_CB.Checked OrElse Groups.Count = 0 Then
                    Groups.Add(New KeyValuePair(Of String, List(Of ObsSet.Observation))(If(BinEach_CB.Checked, s.Description, ""), Points))
                Else
                    Groups(0).Value.AddRange(Points)
                End If
            Next
            Dim UnitText As String = BinSize_UD.Value.ToString & " " & BinUnit_CB.Text
            For Each Group In Groups.Where(Function(g) g.Value.Count > 0)
                Dim First As Double = Group.Value.Min(Function(o) o.jd)
                Dim Means As New List(Of ObsSet.Observation)
                For Each Bin In Group.Value.GroupBy(Function(o) Math.Floor((o.jd - First) / BinDays)).OrderBy(Function(b) b.Key)
                    Dim m As New ObsSet.Observation With {.jd = Bin.Average(Function(o) o.jd), .mag = Bin.Average(Function(o) o.mag), .mag_error = 9.99E+101, .Filter = "", .ObsCode = "", .Active = True}
                    Dim n As Integer = Bin.Count
                    If n > 1 Then m.mag_error = Math.Sqrt(Bin.Sum(Function(o) (o.mag - m.mag) ^ 2) / (n - 1) / n)
                    Means.Add(m)
                Next
                Dim Binned As New ObsSet
                Binned.IsBinnedObsSet = True
                Binned.obs = Means.ToArray
                Binned.CalculateExtremumValuesDataOnly()
                ObsWin.ObsSetAdd(Binned, Trim("Binned " & UnitText & " " & Group.Key), "", BinColor_Btn.BackColor, CShort(BinDotSize_UD.Value),
                                 BinErrorColor_Btn.BackColor, BinErrorBars_CB.Checked, ObsWin.ObsSets.All(Function(x) x.HeliocentricCorrected))
                For i As Integer = 0 To Binned.obs.Length - 1
                    Binned.obs(i).ObsSetKey = Binned.Key
                Next
            Next
            ObsWin.GrayScaleObs = GrayOut_CB.Checked
            ObsWin.ObsWindowSetToChanged()
            ParentObsWinForm.RefreshObsSetGrid()
            ParentObsWinForm.UpdateMenuItems(False)
            ParentObsWinForm.UpdateChart()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

#End Region

#Region "Polynomial fit"

    ''' <summary>
    ''' Least-squares polynomial of the chosen degree through the workbench's observations, in
    ''' JD - mean JD; the fit is added to the window's PolyFits and drawn.
    ''' </summary>
    Private Sub PolyFit_Btn_Click(sender As Object, e As EventArgs) Handles PolyFit_Btn.Click
        Try
            If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
            SaveSettings()
            Dim Degree As Integer = CInt(PolyDegree_UD.Value)
            If JDs.Length <= Degree Then
                PolyResult_TB.Text = "At least " & (Degree + 1) & " observations are needed."
                Exit Sub
            End If
            Dim JD0 As Double = JDs.Average
            Dim Points As New List(Of PointF)
            For i As Integer = 0 To JDs.Length - 1
                Points.Add(New PointF(CSng(JDs(i) - JD0), CSng(Mags(i))))
            Next
            Dim Fitter As New PolynomialFit
            Dim Coef As List(Of Double) = Fitter.PolynomialLeastSquaresFit(Points, Degree)
            If IsNothing(Coef) Then
                PolyResult_TB.Text = "The fit failed (too few distinct times)."
                Exit Sub
            End If
            Dim ObsWin As ObsWindow = ParentObsWinForm.ParentObsWin
            Dim PFit As New ObsWindow.PolyFit With {.Key = (ObsWin.PolyFits.Count + 1).ToString, .Coef = Coef, .JD0 = JD0,
                .JDActiveMin = JDs.First, .JDActiveMax = JDs.Last, .CurveSize = CSng(PolyCurveSize_UD.Value),
                .CurveColorName = PolyColor_Btn.BackColor.Name, .IsVisible = True, .NbrDataPoints = CShort(Math.Min(JDs.Length, Short.MaxValue))}
            ObsWin.PolyFits.Add(PFit)
            ObsWin.ObsWindowSetToChanged()
            Dim bdigits As Integer = Belreno.PM.MainLevel.BrightnessSignificantDigits
            Dim Result As New System.Text.StringBuilder
            Result.AppendLine("JD0 = " & FormatDecimals(JD0, Belreno.PM.MainLevel.TimeSignificantDigits))
            For i As Integer = 0 To Coef.Count - 1
                Result.AppendLine("a" & i & " = " & Coef(i).ToString("G8"))
            Next
            Result.AppendLine("RMS = " & FormatDecimals(Math.Sqrt(Fitter.PolynomialLSF(Points, Coef) / Points.Count), bdigits))
            Dim Extremum As ObsWindow.PolyFitExtremum = PFit.FindExtremum(Points)
            If Extremum IsNot Nothing Then
                PFit.HasExtremum = True
                ObsWin.PolyFitsExtrema.Add(Extremum)
                Result.AppendLine(Extremum.ExtType & ": JD " & FormatDecimals(Extremum.ExtX, Belreno.PM.MainLevel.TimeSignificantDigits) & " ± " & FormatDecimals(Extremum.ExtXError, Belreno.PM.MainLevel.TimeSignificantDigits) & ", " & FormatDecimals(Extremum.ExtY, bdigits))
            End If
            PolyResult_TB.Text = Result.ToString
            ParentObsWinForm.RedrawObsWin(False)
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub PolyClear_Btn_Click(sender As Object, e As EventArgs) Handles PolyClear_Btn.Click
        If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
        ParentObsWinForm.ParentObsWin.PolyFits.Clear()
        ParentObsWinForm.ParentObsWin.PolyFitsExtrema.Clear()
        ParentObsWinForm.ParentObsWin.ObsWindowSetToChanged()
        PolyResult_TB.Text = ""
        ParentObsWinForm.RedrawObsWin(False)
    End Sub

#End Region

#Region "LOWESS"

    ''' <summary>Lowess_fit announces the number of steps of the run.</summary>
    Public Sub StartLowessProgress(ByVal Steps As Long)
        Lowess_PB.Maximum = CInt(Math.Min(Math.Max(Steps, 1), Integer.MaxValue))
        Lowess_PB.Value = 0
    End Sub

    ''' <summary>One step of the LOWESS run; every 100th lets the Cancel button be clicked.</summary>
    Public Sub StepLowessProgress()
        If Lowess_PB.Value < Lowess_PB.Maximum Then Lowess_PB.Value += 1
        If Lowess_PB.Value Mod 100 = 0 Then Application.DoEvents()
    End Sub

    Private Sub LowessRun_Btn_Click(sender As Object, e As EventArgs) Handles LowessRun_Btn.Click
        Try
            If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
            SaveSettings()
            Dim ObsWin As ObsWindow = ParentObsWinForm.ParentObsWin
            With ObsWin.Lowess_Parameters
                .Smoothing = CInt(LowessF_UD.Value)
                .Iterations = CInt(LowessNSteps_UD.Value)
                .CurveSize = CInt(LowessCurveSize_UD.Value)
                .CurveColor = LowessColor_Btn.BackColor
                .EnvelopeStdDev = CDbl(LowessConfidence_UD.Value)
                .OutliersVisible = LowessOutliersVisible_CB.Checked
                .OutliersDeactivated = LowessOutliersDeactivate_CB.Checked
            End With
            LowessCancelClicked = False
            LowessRun_Btn.Enabled = False
            LowessCancel_Btn.Enabled = True
            Lowess_fit.SetParentForm(Me)
            ObsWin.Lowess_X = Nothing
            ObsWin.Lowess_FitIsVisible = True
            ObsWin.ObsWindowSetToChanged()
            ParentObsWinForm.RedrawObsWin(True)
        Catch ex As Exception
            LogException(ex, False)
        Finally
            LowessRun_Btn.Enabled = True
            LowessCancel_Btn.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Unchecking undoes the deactivation of the LOWESS outliers (after the undo warning, unless
    ''' it was switched off): they become active again.
    ''' </summary>
    Private Sub LowessOutliersDeactivate_CB_Click(sender As Object, e As EventArgs) Handles LowessOutliersDeactivate_CB.Click
        Try
            If LowessOutliersDeactivate_CB.Checked OrElse IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
            Dim ObsWin As ObsWindow = ParentObsWinForm.ParentObsWin
            If Not ObsWin.Lowess_Parameters.OutliersDeactivated Then Exit Sub
            If Not Belreno.PM.MainLevel.DoNotShowOutlierDeactivateUndoForm Then
                Using Confirm As New UndoForm
                    If Confirm.ShowDialog(Me) <> DialogResult.OK Then
                        LowessOutliersDeactivate_CB.Checked = True
                        Exit Sub
                    End If
                End Using
            End If
            For Each s As ObsSet In ObsWin.ObsSets
                If IsNothing(s.obs) Then Continue For
                For i As Long = 0 To s.obs.LongLength - 1
                    If Not s.obs(i).Active AndAlso ObsWin.IsLowess_Outlier(s.obs(i).jd, s.obs(i).mag) Then s.obs(i).Active = True
                Next
            Next
            ObsWin.Lowess_Parameters.OutliersDeactivated = False
            ObsWin.ObsWindowSetToChanged()
            ParentObsWinForm.RedrawObsWin(True)
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub LowessCancel_Btn_Click(sender As Object, e As EventArgs) Handles LowessCancel_Btn.Click
        LowessCancelClicked = True
    End Sub

    Private Sub LowessHide_Btn_Click(sender As Object, e As EventArgs) Handles LowessHide_Btn.Click
        If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
        ParentObsWinForm.ParentObsWin.Lowess_FitIsVisible = False
        ParentObsWinForm.ParentObsWin.ObsWindowSetToChanged()
        ParentObsWinForm.RedrawObsWin(True)
    End Sub

#End Region

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
