Public Class PeriodSignificanceForm
    Dim mParentWinForm As PerWindowForm
    Dim mParentPerWin As PerWindow
    Dim mLoading As Boolean = False
    Dim mToolTip As ToolTip

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Private Sub PeriodSignificanceForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            StartPosition = FormStartPosition.Manual
            Dim point As New Point(Screen.PrimaryScreen.Bounds.Width, _
        Screen.PrimaryScreen.Bounds.Height)
            Location = point
            MdiParent = Belreno
        Catch ex As Exception
            ' Insert optional code for error handling
        End Try
    End Sub

    Private Sub PeriodSignificanceForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            mParentWinForm.PeriodSignificanceFormVisible = False
            ' Init sets this back to False, so each opening starts uncancelled.
            mParentPerWin.CancelSignificanceCalc = True
            'if closes form should always clear progress bar completly.
            mParentPerWin.ClearPeriodAnalysisProgressbar()
            mParentWinForm.PreventRedraw = False
            mParentPerWin.PeriodAnalysisCanceled = True
            If mToolTip IsNot Nothing Then mToolTip.Dispose()
            Me.Dispose()
            ClearBitmap()
        Catch ex As Exception
            ' Insert optional code for error handling
        End Try
    End Sub

    Private Sub PeriodSignificanceForm_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Btn.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Must run before Calculate is pressed or the form closes, since both use the parent
    ''' references set here.
    ''' </summary>
    Public Sub Init(ByVal cParentWinForm As PerWindowForm)
        Try
            mParentWinForm = cParentWinForm
            mParentPerWin = mParentWinForm.ParentPerWin
            mParentWinForm.PeriodSignificanceFormVisible = True
            mParentPerWin.CancelSignificanceCalc = False
            Me.Text = "Period Signifcance Calculation for " & mParentWinForm.Text
            mLoading = True 'varible needed as the control .text shall not trigger  NbrPerms_TB_LostFocus() in declaration part

            Results_GB.Enabled = False
            ShowTips()
            If mParentPerWin.BaseIsDays = True Then
                If mParentPerWin.UnitIsTime = True Then
                    ' GetActiveFreq is taken as a frequency here, e.g. 0.5 per day gives a
                    ' period of 2 d.
                    SigPeriod_TB.Text = Math.Round(1 / mParentPerWin.GetActiveFreq, Belreno.PM.MainLevel.TimeSignificantDigits)
                    Unit_Lbl.Text = "d"
                Else
                    SigPeriod_TB.Text = Math.Round(mParentPerWin.GetActiveFreq, Belreno.PM.MainLevel.FrequencySignificantDigits)
                    Unit_Lbl.Text = "1/d"
                End If
            Else
                If mParentPerWin.UnitIsTime = True Then
                    ' For hours the period is scaled by 24, e.g. 0.5 per day gives 48 h.
                    SigPeriod_TB.Text = Math.Round(1 / mParentPerWin.GetActiveFreq * 24, Belreno.PM.MainLevel.TimeSignificantDigits)
                    Unit_Lbl.Text = "h"
                Else
                    ' For 1/h the frequency is divided by 24, e.g. 2 per day gives about 0.083
                    ' 1/h.
                    SigPeriod_TB.Text = Math.Round(mParentPerWin.GetActiveFreq / 24, Belreno.PM.MainLevel.FrequencySignificantDigits)
                    Unit_Lbl.Text = "1/h"
                End If
            End If
            mLoading = False
        Catch ex As Exception
            LogException(ex, False)
            mLoading = False
        End Try
    End Sub

    Private Sub ShowTips()
        Try
            If mToolTip Is Nothing Then mToolTip = New ToolTip()
            Dim toolTip1 As ToolTip = mToolTip
            toolTip1.AutoPopDelay = 30000
            toolTip1.UseFading = True
            toolTip1.InitialDelay = 0
            toolTip1.UseAnimation = True
            toolTip1.ShowAlways = True
            toolTip1.IsBalloon = True
            toolTip1.SetToolTip(Significance_PB, "This is the 0.1% significance level, which is 1/1000")
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ShowStatusSignificanceCalculations(FreqCounter As Integer, MaxNbrFreqs As Integer)
        Try
            ' with this progerssbar fast, one can shwo progress for every single frequency.
            ' this way following on the status of the permulations will work even though 
            ' thre progressbar ProgressBarPeriodCalcAll will have been used to show progress in periodogram 
            ' construcyion which might run slightly in parallel when the proram is using parallel threads.
            ' the progresbuar slow is reused for the current permutation in the nested for-loop below that shows status for each frequencies.
            If SigCalcFast_PB.Minimum <> 1 Then SigCalcFast_PB.Minimum = 1   ' Mono repaints the bar on every set
            ' Value must lie between Minimum (1) and Maximum, so a FreqCounter of 0 or above
            ' MaxNbrFreqs throws and the catch skips the update.
            SigCalcFast_PB.Maximum = MaxNbrFreqs
            SigCalcFast_PB.Value = FreqCounter
            SigCalcFast_PB.Show()
            SigCalcFast_PB.PerformStep()
            ' DoEvents lets the bar repaint and lets a Cancel click or close be handled while the
            ' calculation is still running.
            Application.DoEvents()
        Catch ex As Exception
            ' nothing to do if there is an error here. 
            ' but we should never eed the status bar
        End Try
    End Sub

    Private Sub OK_Btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Btn.Click
        ' BGLS is rejected before any cancel flag is reset.
        If mParentPerWin.PeriodAnalysisMethod = PMethod.cBGLSAnalysis Then
            MsgBox("Significance calculations are not possible for fast BGLS period. Select e.g. DFT or combined for using this feature.", MsgBoxStyle.OkOnly, "Available for DFT or combined only")
        Else
            ' Closing the form sets this flag to True, so it is cleared before each new
            ' calculation.
            mParentPerWin.PeriodAnalysisCanceled = False
            mParentPerWin.CalculateSignificance(NbrPerms_TB.Text, SigCalc_PB)
        End If
    End Sub

    Private Sub PeriodSignificanceForm_MouseDown(sender As Object, e As EventArgs) Handles NbrPerms_TB.MouseDown
        Me.BringToFront()
    End Sub

    Private Sub NbrPerms_TB_LostFocus(sender As Object, e As System.EventArgs) Handles NbrPerms_TB.LostFocus
        If mLoading = True Then Exit Sub 'varible needed as the control .text shall not trigger  NbrPerms_TB_LostFocus() in declaration part

        ' OrElse keeps CInt from running on non-numeric text; any count below 100 becomes 100, so
        ' 50 turns into 100 and 100 stays.
        If IsNumeric(NbrPerms_TB.Text) = False OrElse CInt(NbrPerms_TB.Text) <= 99 Then
            NbrPerms_TB.Text = CStr(100)
        End If
    End Sub

    Private Sub Significance_PB_MouseHover(sender As Object, e As EventArgs) Handles Significance_PB.MouseHover
        ShowTips()
    End Sub

    Private Sub Significance_PB_Click(sender As Object, e As EventArgs) Handles Significance_PB.Click
        ShowTips()
    End Sub
    ''' <summary>
    ''' The periodogram is painted again without what the calculation drew over it.
    ''' </summary>
    Private Sub ClearBitmap()
        If Not IsNothing(mParentWinForm) AndAlso Not mParentWinForm.IsDisposed Then mParentWinForm.RefreshChart()
    End Sub

End Class
