Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Workbench of a CLEANest period window: the list of frequencies fitted together (cursor
''' frequencies added one by one), their joint refinement (CLEANest), the periodogram of what the
''' fixed frequencies leave (next frequency), and the fit or the residuals against time, shown
''' here or written to a file.
''' </summary>
Public Class CLEANestWBForm

    ''' <summary>True once the grid has its columns; the period window then shows this form again.</summary>
    Public DGV_Initialized As Boolean = False
    Private ParentPerWinForm As PerWindowForm
    Private PW As PerWindow
    Private Cleanest As Period_CLEANest
    Private ReadOnly Freqs As New List(Of Double)
    ''' <summary>Period_DCDFT holds at most 20 frequencies.</summary>
    Private Const MaxFrequencies As Integer = 20

    ' Mono fails to activate a form whose MdiParent is first set inside its Load.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub CLEANestWBForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.Manual
        Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        MdiParent = Belreno
    End Sub

    Private Sub CLEANestWBForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not IsNothing(ParentPerWinForm) Then ParentPerWinForm.CLEANestWBFormVisible = False
    End Sub

    Private Sub ParentPerWinForm_FormClosed(sender As Object, e As FormClosedEventArgs)
        Close()
    End Sub

    ''' <summary>
    ''' Binds the workbench to the period window, prepares the method on the window's observations
    ''' and starts the list with the window's active frequency.
    ''' </summary>
    Public Sub Link_CLEANestWBForm(ByVal PerWinForm As PerWindowForm)
        Try
            ParentPerWinForm = PerWinForm
            PW = PerWinForm.ParentPerWin
            ParentPerWinForm.CLEANestWBFormVisible = True
            AddHandler ParentPerWinForm.FormClosed, AddressOf ParentPerWinForm_FormClosed
            Text = "CLEANest workbench - " & PerWinForm.Text

            Cleanest = New Period_CLEANest
            Cleanest.SetParentObsWinForm(PerWinForm.ParentObsWin.ObsWinForm)
            Cleanest.ParentPerWin = PW
            Cleanest.ParentPerWinForm = PerWinForm
            Cleanest.BatchMode = True
            Cleanest.BigN = PW.BigN
            Cleanest.PreCalcStatistics()

            InitDGV()
            InitChart()
            Dim Freq As Double = PW.GetActiveFreq()
            If Freq > 0 Then Freqs.Add(Freq)
            FillDGV(False)
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub InitDGV()
        Dim Unit As String = If(PW.BaseIsDays, "d", "h")
        DGV.Columns.Clear()
        DGV.Columns.Add("Nbr", "#")
        DGV.Columns.Add("Freq", "Frequency [1/" & Unit & "]")
        DGV.Columns.Add("Period", "Period [" & Unit & "]")
        DGV.Columns.Add("Ampl", "Amplitude")
        DGV.Columns.Add("Phase", "Phase")
        DGV.Columns.Add("FreqErr", "Freq. error")
        DGV.Columns.Add("AmplErr", "Ampl. error")
        For Each Col As DataGridViewColumn In DGV.Columns
            Col.ReadOnly = True
            Col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        DGV.Columns("Nbr").FillWeight = 30
        DGV_Initialized = True
    End Sub

    Private Sub InitChart()
        Plot_Chart.ChartAreas.Clear()
        Plot_Chart.Series.Clear()
        Dim Area As New ChartArea With {.Name = "Main"}
        ' Magnitudes: brighter is up.
        Area.AxisY.IsReversed = True
        Plot_Chart.ChartAreas.Add(Area)
    End Sub

    ''' <summary>
    ''' One row per frequency; with the fit done, amplitude, phase and errors come from the
    ''' window's peak list, which the fit fills in the same order.
    ''' </summary>
    Private Sub FillDGV(ByVal WithFit As Boolean)
        Dim FreqDigits As Integer = Belreno.PM.MainLevel.FrequencySignificantDigits
        Dim TimeDigits As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
        Dim MagDigits As Integer = Belreno.PM.MainLevel.BrightnessSignificantDigits
        Dim Scale As Double = If(PW.BaseIsDays, 1.0, 24.0)
        DGV.Rows.Clear()
        For i As Integer = 0 To Freqs.Count - 1
            Dim Row As Integer = DGV.Rows.Add()
            DGV.Rows(Row).Cells("Nbr").Value = i + 1
            DGV.Rows(Row).Cells("Freq").Value = FormatDecimals(Math.Round(Freqs(i) / Scale, FreqDigits), FreqDigits)
            DGV.Rows(Row).Cells("Period").Value = FormatDecimals(Math.Round(Scale / Freqs(i), TimeDigits), TimeDigits)
            If WithFit AndAlso PW.NumberOfSignificantPeriods > i AndAlso PW.PeakMatrix(i + 1).detailed_info Then
                With PW.PeakMatrix(i + 1)
                    DGV.Rows(Row).Cells("Ampl").Value = FormatDecimals(Math.Round(.ampl, MagDigits), MagDigits)
                    DGV.Rows(Row).Cells("Phase").Value = FormatDecimals(Math.Round(.Phase, 3), 3)
                    DGV.Rows(Row).Cells("FreqErr").Value = FormatDecimals(Math.Round(.freqerr / Scale, FreqDigits + 1), FreqDigits + 1)
                    DGV.Rows(Row).Cells("AmplErr").Value = FormatDecimals(Math.Round(.amplerr, MagDigits), MagDigits)
                End With
            End If
        Next
        Dim HasFreqs As Boolean = Freqs.Count > 0
        Remove_Btn.Enabled = HasFreqs
        Refine_Btn.Enabled = HasFreqs
        NextFreq_Btn.Enabled = HasFreqs AndAlso Freqs.Count < MaxFrequencies
        AddCursor_Btn.Enabled = Freqs.Count < MaxFrequencies
        Fit_Btn.Enabled = HasFreqs
        Residuals_Btn.Enabled = HasFreqs
        Export_Btn.Enabled = HasFreqs
    End Sub

    ''' <summary>
    ''' Hands the list to the method and to the window (the method reads and refines the window's
    ''' FreqToTest), and makes the listed frequencies the window's peaks, in list order.
    ''' </summary>
    Private Sub SetFrequencies()
        PW.NbrFrequencies = Freqs.Count
        ReDim PW.FreqToTest(MaxFrequencies)
        For i As Integer = 1 To Freqs.Count
            PW.FreqToTest(i) = Freqs(i - 1)
        Next
        Cleanest.NbrFrequencies = Freqs.Count
        Cleanest.FreqToTest = PW.FreqToTest
        Cleanest.DFourAmp2 = 0
        PW.PeakMatrix = Nothing
        For i As Integer = 0 To Freqs.Count - 1
            PW.FindPeakEnd(Freqs(i), 0, PerWindow.SortOrder.SortAscending)
        Next
    End Sub

    Private Sub Fit()
        Dim Power, Amp2 As Double
        SetFrequencies()
        Cleanest.CalcMultiFrequencyFit(Freqs.Count, Power, Amp2)
        FillDGV(True)
        ParentPerWinForm.RefreshChart()
    End Sub

    Private Sub AddCursor_Btn_Click(sender As Object, e As EventArgs) Handles AddCursor_Btn.Click
        Try
            Dim Freq As Double = PW.GetActiveFreq()
            If Freq <= 0 OrElse Freqs.Contains(Freq) Then Exit Sub
            Freqs.Add(Freq)
            Fit()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Remove_Btn_Click(sender As Object, e As EventArgs) Handles Remove_Btn.Click
        Try
            If IsNothing(DGV.CurrentRow) Then Exit Sub
            Freqs.RemoveAt(DGV.CurrentRow.Index)
            If Freqs.Count > 0 Then
                Fit()
            Else
                FillDGV(False)
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>All listed frequencies are stepped together until the joint power stops rising.</summary>
    Private Sub Refine_Btn_Click(sender As Object, e As EventArgs) Handles Refine_Btn.Click
        Try
            set_wait_cursor(True)
            SetFrequencies()
            PW.PeakMatrix = Nothing
            Cleanest.HillClimbPeriods()
            For i As Integer = 1 To Freqs.Count
                Freqs(i - 1) = PW.FreqToTest(i)
            Next
            FillDGV(True)
            ParentPerWinForm.RefreshChart()
            set_wait_cursor(False)
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' The window's periodogram is computed again with the listed frequencies fitted along, so its
    ''' highest peak is the next frequency to add.
    ''' </summary>
    Private Sub NextFreq_Btn_Click(sender As Object, e As EventArgs) Handles NextFreq_Btn.Click
        Try
            set_wait_cursor(True)
            SetFrequencies()
            Cleanest.AddFrequencyAndEstimateErrors()
            ' The scan's peaks now head the window's peak list, so only the frequencies are listed.
            FillDGV(False)
            PW.DetermineExtremeFreqs()
            ParentPerWinForm.FullRefresh()
            set_wait_cursor(False)
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Fit_Btn_Click(sender As Object, e As EventArgs) Handles Fit_Btn.Click
        Try
            Fit()
            Cleanest.ComputeFitValues()
            Plot(True)
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Residuals_Btn_Click(sender As Object, e As EventArgs) Handles Residuals_Btn.Click
        Try
            Fit()
            Cleanest.ComputeResiduals()
            Plot(False)
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' The method's X (JD) and Y values: the fit over the observations, or the residuals alone
    ''' (shifted to the mean magnitude).
    ''' </summary>
    Private Sub Plot(ByVal ShowFit As Boolean)
        Plot_Chart.Series.Clear()
        If ShowFit Then
            Dim Obs As New Series With {.Name = "Observations"}
            Obs.ChartType = SeriesChartType.Point
            Obs.Color = Color.Gray
            Obs.MarkerSize = 3
            For k As Long = 0 To PW.BigN
                Obs.Points.AddXY(PW.a(CInt(k)).jd, PW.a(CInt(k)).mag)
            Next
            Plot_Chart.Series.Add(Obs)
        End If
        Dim Values As New Series With {.Name = If(ShowFit, "Fit", "Residuals")}
        Values.ChartType = SeriesChartType.Point
        Values.Color = If(ShowFit, Color.Red, Color.Blue)
        Values.MarkerSize = If(ShowFit, 2, 3)
        For k As Long = 0 To PW.BigN
            Values.Points.AddXY(Cleanest.X(CInt(k)), Cleanest.Y(CInt(k)))
        Next
        Plot_Chart.Series.Add(Values)
        Plot_Chart.Invalidate()
    End Sub

    ''' <summary>Writes JD, residual, magnitude and fit per observation.</summary>
    Private Sub Export_Btn_Click(sender As Object, e As EventArgs) Handles Export_Btn.Click
        Try
            Using Dlg As New SaveFileDialog
                Dlg.Filter = "Data File (*.dat)|*.dat|All files (*.*)|*.*"
                Dlg.RestoreDirectory = True
                If Dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                Fit()
                Cleanest.WriteResidualsFile(Dlg.FileName)
            End Using
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>The workbench is only hidden, so the period window can show it again with its list.</summary>
    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        ParentPerWinForm.CLEANestWBFormVisible = False
        Hide()
    End Sub

End Class
