''' <summary>
''' Shows a read-only summary of the selected period for a period-analysis window, a WWZ window or a
''' phase window, and opens the noise-level and epoch helper forms. One of the three Init methods
''' must run first. Each stores the owning form, sets IsWWZ or InPhaseWinMode, chooses which middle
''' group box is visible, then calls UpdateWindow. UpdateWindow sends WWZ windows to
''' UpdateWWZWindow. Otherwise it fills the boxes from the PerWindow's first peak and then lets
''' ShowEEBLSdata and ShowExtraANOVAdata add method-specific rows and resize the form. Closing
''' clears the owner's visibility flag for this box and closes any child forms whose flags say they
''' are open.
''' </summary>
Public Class PerWinInfoForm

#Region " Field Declarations "
    ''' <summary>
    ''' Owner when opened from a period window; also filled from the phase window's chain when that
    ''' phase window is not WWZ-based.
    ''' </summary>
    Public ParentPerWinForm As PerWindowForm
    ''' <summary>
    ''' Owner when opened from a WWZ window, or taken from a WWZ-based phase window; read whenever
    ''' IsWWZ is True.
    ''' </summary>
    Public ParentWWZPerWinForm As WWZPerWindowForm
    ''' <summary>
    ''' Owner when opened from a phase window; only read when InPhaseWinMode is True.
    ''' </summary>
    Public ParentPhaseWinForm As PhaseWindowForm
    ''' <summary>
    ''' Set only by InitPhaseInfo; decides which owner's flag is cleared on closing and whether the
    ''' mean-amplitude row is kept or removed from the layout.
    ''' </summary>
    Public InPhaseWinMode As Boolean = False
    ''' <summary>
    ''' Selects the WWZ path in UpdateWindow, ShowExtraANOVAdata, the time-span tooltip and the
    ''' epoch form; set by each Init method (InitPhaseInfo sets it only for WWZ phase windows).
    ''' </summary>
    Private IsWWZ As Boolean = False
    Public MNPLForm As MeanNoisePowerLevelForm
    ''' <summary>
    ''' Tracks whether MNPLForm is open, so the button and closing code test this flag rather than
    ''' the form itself.
    ''' </summary>
    Public MNPLFormVisible As Boolean = False
    Public EpochForm As PerEpochForm
    ''' <summary>
    ''' Same role as MNPLFormVisible, for EpochForm.
    ''' </summary>
    Public EpochFormVisible As Boolean = False
    ''' <summary>
    ''' Controls built by the latest ShowExtraANOVAdata call, kept so the next call can remove and
    ''' dispose them before adding fresh ones.
    ''' </summary>
    Private ExtraANOVAControls As New List(Of Control)
    ''' <summary>
    ''' Created lazily by the first tooltip request and shared by both tooltip handlers; disposed on
    ''' closing.
    ''' </summary>
    Private TTip As System.Windows.Forms.ToolTip
#End Region
#Region " Form Event Subroutines "
    ''' <summary>
    ''' Puts the form's top-left corner at the primary screen's width and height, which lies outside
    ''' its bounds, and makes it an MDI child of the main form. Errors are swallowed.
    ''' </summary>
    Private Sub PerWinInfoForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            Dim place As New System.Drawing.Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            Me.Location = place
            Me.MdiParent = My.Forms.Belreno
        Catch AnyException As Exception
        End Try 'err PerWinInfoForm.Load()
    End Sub
    ''' <summary>
    ''' The four branches pick the owner whose flag to clear: any phase-window mode goes to the
    ''' phase window, whether WWZ-based or not. Child forms are closed only when their flags say
    ''' they are open.
    ''' </summary>
    Private Sub PerWinInfoForm_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If IsWWZ AndAlso InPhaseWinMode Then
                Me.ParentPhaseWinForm.PhaseWinInfoFormVisible = False
            ElseIf IsWWZ Then
                Me.ParentWWZPerWinForm.PerWinInfoFormVisible = False
            ElseIf InPhaseWinMode Then
                Me.ParentPhaseWinForm.PhaseWinInfoFormVisible = False
            Else
                Me.ParentPerWinForm.PerWinInfoFormVisible = False
            End If
            If Me.MNPLFormVisible Then Me.MNPLForm.Close()
            If Me.EpochFormVisible Then Me.EpochForm.Close()
            If TTip IsNot Nothing Then TTip.Dispose()
            MyBase.Dispose()
            ReleaseMemory()
        Catch AnyException As Exception
        End Try 'err PerWinInfoForm.Closing()
    End Sub
    ''' <summary>
    ''' Clicking the form body raises it above the other MDI children.
    ''' </summary>
    Private Sub PerWinInfoForm_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()
    End Sub
#End Region
#Region " Subroutines "
    ''' <summary>
    ''' Sets up the box for a plain period window. Units change to hours only when the period
    ''' window's base is not days. The noise-level button is hidden for the FALC method and shown
    ''' for every other method.
    ''' </summary>
    Public Sub InitPerInfo(ByVal mParentPerWinForm As PerWindowForm)
        Try
            Me.ParentPerWinForm = mParentPerWinForm
            ' Reset so that reusing the form for a period window after a WWZ one takes the
            ' standard branch in UpdateWindow.
            IsWWZ = False
            Me.Text = "Period info box for " & Me.ParentPerWinForm.Text

            'standard period group is visible; WWZ group is not visible
            Me.Middle_GB.Visible = True
            Me.WWZMiddle_GB.Visible = False
            Me.MeanAmpl_TB.Visible = False
            Me.MeanAmpl_Lbl.Visible = False

            ' The labels say days by default; they switch to hours and cycles per hour here so
            ' they match the values UpdateWindow converts.
            If Not Me.ParentPerWinForm.ParentPerWin.BaseIsDays Then
                Me.PromPeriodDays_Lbl.Text = "Prominent Period h"
                Me.PromPeriodCycles_Lbl.Text = "Prominent Period cy/h"
            End If

            If Me.ParentPerWinForm.ParentPerWin.PeriodAnalysisMethod <> Base.PMethod.cFALCAnalysis Then
                Me.MNPL_Btn.Visible = True
            Else
                Me.MNPL_Btn.Visible = False
            End If

            'general form elements
            Me.UpdateWindow()

            ' Set last, after the window is filled, so the owner sees the box as open only once
            ' initialisation has run without an exception.
            Me.ParentPerWinForm.PerWinInfoFormVisible = True
        Catch AnyException As Exception
        End Try 'err PerWinInfoForm.InitPerInfo()
    End Sub
    ''' <summary>
    ''' Sets up the box for a WWZ window: the WWZ group box replaces the standard one, and
    ''' UpdateWindow then goes to UpdateWWZWindow because IsWWZ is True.
    ''' </summary>
    Public Sub InitWWZPerInfo(ByVal mParentWWZPerWinForm As WWZPerWindowForm)
        Try
            Me.ParentWWZPerWinForm = mParentWWZPerWinForm
            IsWWZ = True
            Me.Text = "Period info box for " & Me.ParentWWZPerWinForm.Text

            'WWZ group is visible; standard period group is not visible
            Me.Middle_GB.Visible = False
            ' Moves the WWZ group into the standard group's column, since only one of the two is
            ' visible.
            Me.WWZMiddle_GB.Left = Me.Middle_GB.Left
            Me.WWZMiddle_GB.Visible = True
            Me.MeanAmpl_TB.Visible = False
            Me.MeanAmpl_Lbl.Visible = False

            'general form elements
            Me.UpdateWindow()
            Me.ParentWWZPerWinForm.PerWinInfoFormVisible = True
        Catch AnyException As Exception
        End Try 'err PerWinInfoForm.InitWWZPerInfo()
    End Sub
    ''' <summary>
    ''' Sets up the box for a phase window. Is3DWWZPerWin chooses whether the parent chain runs
    ''' through the WWZ window or the period window, and so which of the two group boxes is shown.
    ''' </summary>
    Public Sub InitPhaseInfo(ByVal mParentPhaseWinForm As PhaseWindowForm, ByVal Is3DWWZPerWin As Boolean)
        Try
            Me.ParentPhaseWinForm = mParentPhaseWinForm
            If Is3DWWZPerWin Then
                ' The WWZ owner is copied from the phase window so that the IsWWZ code paths,
                ' which read ParentWWZPerWinForm, work in phase mode too.
                Me.ParentWWZPerWinForm = Me.ParentPhaseWinForm.ParentWWZPerWinForm
                IsWWZ = True
                Me.Middle_GB.Visible = False
                Me.WWZMiddle_GB.Left = Me.Middle_GB.Left
                Me.WWZMiddle_GB.Visible = True
            Else
                ' ParentPerWinForm is filled even in phase mode because ShowExtraANOVAdata and the
                ' tooltip read it when IsWWZ is False.
                Me.ParentPerWinForm = Me.ParentPhaseWinForm.ParentPerWinForm
                Me.Middle_GB.Visible = True
                Me.WWZMiddle_GB.Visible = False
            End If

            Me.InPhaseWinMode = True
            Me.Text = "Period Info for " & Me.ParentPhaseWinForm.Text

            ' The inline If picks the PerWindow from whichever chain was chosen above; the labels
            ' say "Fixed" rather than "Prominent" because a phase window folds on a set period.
            If Not If(Is3DWWZPerWin, Me.ParentWWZPerWinForm.ParentPerWin, Me.ParentPerWinForm.ParentPerWin).BaseIsDays Then
                Me.PromPeriodDays_Lbl.Text = "Fixed Period h"
                Me.PromPeriodCycles_Lbl.Text = "Fixed Period cy/h"
            End If

            'general form elements
            Me.UpdateWindow()
            Me.ParentPhaseWinForm.PhaseWinInfoFormVisible = True
        Catch AnyException As Exception
        End Try 'err PerWinInfoForm.InitPhaseInfo()
    End Sub
    Private Sub Close_Btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Close_Btn.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Public so it can be called again to refresh. It needs an Init method to have set the owner
    ''' fields first; otherwise the dereferences throw and the exception is logged.
    ''' </summary>
    Public Sub UpdateWindow()
        'updates the period information box (i. e. frequency plot cursor)
        Try
            If IsWWZ Then
                Me.UpdateWWZWindow()
                ' The caption is refreshed after UpdateWWZWindow; Exit Sub skips all the
                ' period-window code below.
                Me.Text = "Period info box for " & Me.ParentWWZPerWinForm.Text
                Exit Sub
            End If

            Dim PW As PerWindow
            If InPhaseWinMode Then
                ' In phase mode the PerWindow comes from the phase form, and the title box shows
                ' the phase window's title.
                PW = Me.ParentPhaseWinForm.ParentPerWin
                Me.PerWinTitle_TB.Text = Me.ParentPhaseWinForm.TitleLabel.Text
                Me.ParentWinTitle_Lbl.Text = "Phase window:"
                Me.Text = "Period Info for " & Me.ParentPhaseWinForm.Text
            Else
                PW = Me.ParentPerWinForm.ParentPerWin
                Me.PerWinTitle_TB.Text = Me.ParentPerWinForm.TitleLabel.Text
                Me.Text = "Period info box for " & Me.ParentPerWinForm.Text
            End If

            ' The observation window is reached through the PerWindow's own form, whatever form
            ' opened this box.
            Dim OW As ObsWindow = PW.PerWinForm.ParentObsWin
            Dim FrequencySignificantDigits As Integer = Belreno.PM.MainLevel.FrequencySignificantDigits
            Dim TimeSignificantDigits As Integer = Belreno.PM.MainLevel.TimeSignificantDigits

            'basic info about the selected prominent period
            If PW.BaseIsDays Then
                ' PeakMatrix(1) is the peak whose values are shown. With a day base the period is
                ' 1/Freq and the frequency is shown as stored.
                Me.FreqCursorT_TB.Text = FormatDecimals((Math.Round(1 / PW.PeakMatrix(1).Freq, TimeSignificantDigits)), TimeSignificantDigits)
                Me.FreqCursorF_TB.Text = FormatDecimals((Math.Round((PW.PeakMatrix(1).Freq), FrequencySignificantDigits)), FrequencySignificantDigits)
            Else 'assume cy/h
                ' With an hour base the stored frequency is treated as cycles per day: Freq = 48
                ' gives a period of 1/48*24 = 0.5 h and a frequency of 48/24 = 2 cy/h.
                Me.FreqCursorT_TB.Text = FormatDecimals((Math.Round(1 / PW.PeakMatrix(1).Freq * 24, TimeSignificantDigits)), TimeSignificantDigits)
                Me.FreqCursorF_TB.Text = FormatDecimals((Math.Round((PW.PeakMatrix(1).Freq / 24), FrequencySignificantDigits)), FrequencySignificantDigits)
            End If

            ' The false-alarm boxes are only written once the FAP values have been calculated;
            ' otherwise they keep whatever text they held.
            If PW.FAPcalculated = True Then
                Me.FAP1_TB.Text = FormatDecimals((Math.Round(PW.FAP1, 3)), 3)
                Me.FAP2_TB.Text = FormatDecimals((Math.Round(PW.FAP2, 3)), 3)

                Me.FAP1err_TB.Text = FormatDecimals((Math.Round(PW.FAP1error, 3)), 3)
                Me.FAP2err_TB.Text = FormatDecimals((Math.Round(PW.FAP2error, 3)), 3)
            End If

            ' Must come before the ANOVA rows, because it decides whether the EEBLS group is
            ' visible.
            Me.ShowEEBLSdata(PW)

            'number of observations and timespan
            Me.NbrObs_TB.Text = OW.GetPointsCount()
            Dim Ti As Double = OW.GetObsWinMinJD()
            Dim Tj As Double = OW.GetObsWinMaxJD()
            ' The span is the difference of the extreme JDs in days; with an hour base it is
            ' multiplied by 24, so 2.5 d shows as 60 h.
            Dim OWtimespan As Double = (Tj - Ti)

            If Not PW.BaseIsDays Then
                OWtimespan = OWtimespan * 24
                Me.TimeSpan_Lbl.Text = "h"
            End If

            Me.TimeSpan_TB.Text = Math.Round(OWtimespan, Belreno.PM.MainLevel.TimeSignificantDigits)

            Me.Epoch_TB.Text = Math.Round(PW.GetEpoch(), TimeSignificantDigits)

            ' The same peak frequency is used to look up its grid index, which GetFAP2error takes
            ' together with the argument 1.
            Dim CursorFrequency As Double = PW.PeakMatrix(1).Freq

            Dim CursorFrequencyIndex As Long = PW.GetCursorFrequencyIndex(CursorFrequency)

            Dim Ferr_d As Double = PW.GetFAP2error(CursorFrequencyIndex, 1)
            ' The error boxes are only written when the returned error differs from 9.99E+101;
            ' otherwise they keep their previous text.
            If Ferr_d <> 9.99E+101 Then
                If PW.BaseIsDays Then
                    ' The period error is the frequency error divided by the frequency squared: f
                    ' = 2 and an error of 0.01 give 0.01/2/2 = 0.0025. The hour branch scales it
                    ' by 24 and divides the frequency error by 24.
                    Me.FreqCursorDerr_TB.Text = FormatDecimals((Math.Round(Ferr_d / CursorFrequency / CursorFrequency, TimeSignificantDigits)), TimeSignificantDigits)
                    Me.FreqCursorFerr_TB.Text = FormatDecimals((Math.Round(Ferr_d, FrequencySignificantDigits)), FrequencySignificantDigits)
                Else 'assume cy/h
                    Me.FreqCursorDerr_TB.Text = FormatDecimals((Math.Round(Ferr_d / CursorFrequency / CursorFrequency * 24, TimeSignificantDigits)), TimeSignificantDigits)
                    Me.FreqCursorFerr_TB.Text = FormatDecimals((Math.Round(Ferr_d / 24, FrequencySignificantDigits)), FrequencySignificantDigits)
                End If
            End If

            'the range in which the method searched for the best period
            If PW.PeriodStartValue > PW.PeriodEndValue Then
                Swap(PW.PeriodStartValue, PW.PeriodEndValue)
            End If

            ' The search range is only displayed when the file's recorded creation version is
            ' above 3.0004; otherwise the range boxes are left as they are.
            If Belreno.BelrenoFile_CreatedWithVersion > 3.0004 Then
                Me.RangeStart_TB.Text = PW.PeriodStartValue
                Me.RangeEnd_TB.Text = PW.PeriodEndValue
                Me.RangeSteps_TB.Text = PW.PeriodResolutionValue
            End If

            'the number of the terms of the selected period if one of the analysis of variance methods is selected
            Me.ShowExtraANOVAdata()

            'mean amplitude of the PSD peak
            If Me.InPhaseWinMode Then
                ' In phase mode the extra 25-pixel row above the close button holds the mean
                ' amplitude. In every other mode that row is removed by shrinking the form and
                ' raising the button by the same amount.
                Me.MeanAmpl_TB.Text = ParentPhaseWinForm.GetMeanAmplitudeText()
                Me.MeanAmpl_TB.Top = Me.Close_Btn.Top - ScaleY(25) - ScaleY(2)
                Me.MeanAmpl_Lbl.Top = Me.MeanAmpl_TB.Top + ScaleY(2)
            Else
                Me.Height = Me.Height - ScaleY(25)
                Me.Close_Btn.Top -= ScaleY(25)
            End If

            ' Focus goes to the close button so no text box opens with its text selected.
            Me.Close_Btn.Select()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the box for a WWZ window from the clicked map point: time, period, frequency and the
    ''' WWZ value. Unlike UpdateWindow, it does not convert to hours, does not swap the range ends
    ''' and does not check the file version.
    ''' </summary>
    Private Sub UpdateWWZWindow()
        Try
            ' The EEBLS transit group never applies to WWZ, so it is hidden before anything else
            ' is filled.
            Me.EEBLS_GB.Visible = False
            Dim mPW As PerWindow = Me.ParentWWZPerWinForm.ParentPerWin
            Dim OW As ObsWindow = mPW.WWZPerWinForm.ParentObsWin
            Me.PerWinTitle_TB.Text = Me.ParentWWZPerWinForm.TitleLabel.Text
            Dim FrequencySignificantDigits As Integer = Belreno.PM.MainLevel.FrequencySignificantDigits
            Dim TimeSignificantDigits As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
            Dim ThetaSignificantDigits As Integer = Belreno.PM.MainLevel.ThetaSignificantDigits


            'basic info about the clicked point in the WWZ map
            Dim WWZTime As Double = mPW.GetTime()
            Dim WWZFrequency As Double = mPW.GetFrequency()
            Dim WWZTheta As Double = mPW.GetTheta()

            Me.WWZTime_TB.Text = FormatDecimals((Math.Round(WWZTime, TimeSignificantDigits)), TimeSignificantDigits)
            ' The period shown is simply the reciprocal of the clicked frequency, with the time
            ' digits setting.
            Me.WWZPeriod_TB.Text = FormatDecimals((Math.Round(1 / WWZFrequency, TimeSignificantDigits)), TimeSignificantDigits)
            Me.WWZFrequency_TB.Text = FormatDecimals((Math.Round(WWZFrequency, FrequencySignificantDigits)), FrequencySignificantDigits)
            Me.WWZValue_TB.Text = FormatDecimals((Math.Round(WWZTheta, ThetaSignificantDigits)), ThetaSignificantDigits)

            'number of observations and timespan
            Me.NbrObs_TB.Text = OW.GetObsNotHiddenCount()
            Dim Ti As Double = OW.GetObsWinMinJD()
            Dim Tj As Double = OW.GetObsWinMaxJD()
            Dim OWtimespan As Double = (Tj - Ti)

            Me.TimeSpan_TB.Text = Math.Round(OWtimespan, Belreno.PM.MainLevel.TimeSignificantDigits)

            Me.Epoch_TB.Text = Math.Round(mPW.GetEpoch(), TimeSignificantDigits)

            'the range in which the method searched for the best period
            Me.RangeStart_TB.Text = mPW.PeriodStartValue
            Me.RangeEnd_TB.Text = mPW.PeriodEndValue
            Me.RangeSteps_TB.Text = mPW.PeriodResolutionValue

            'the number of the terms of the selected period if one of the analysis of variance methods is selected
            Me.ShowExtraANOVAdata()

            If Me.InPhaseWinMode Then
                Me.MeanAmpl_TB.Text = ParentPhaseWinForm.GetMeanAmplitudeText()
                Me.MeanAmpl_TB.Top = Me.Close_Btn.Top - ScaleY(25) - ScaleY(2)
                Me.MeanAmpl_Lbl.Top = Me.MeanAmpl_TB.Top + ScaleY(2)
            Else
                Me.Height = Me.Height - ScaleY(25)
                Me.Close_Btn.Top -= ScaleY(25)

            End If

            Me.Close_Btn.Select()
        Catch AnyException As Exception
            LogException(AnyException, False)
        End Try 'err PerWinInfoForm.UpdateWWZWindow()
    End Sub
    ''' <summary>
    ''' Shows the transit group only for the EEBLS method and hides it for every other method.
    ''' </summary>
    Private Sub ShowEEBLSdata(ByVal CurrentPerWin As PerWindow)
        Try
            If CurrentPerWin.PeriodAnalysisMethod = PMethod.cEEBLSAnalysis Then
                EEBLS_GB.Visible = True
                ' The mid-transit phase is the mean of the in and out positions, each divided by
                ' Nb. With in = 10, out = 14 and Nb = 100 it is (0.1 + 0.14)/2 = 0.12.
                Dim MidTransit As Double = ((CurrentPerWin.EEBLS_in / CurrentPerWin.Nb) + (CurrentPerWin.EEBLS_out / CurrentPerWin.Nb)) / 2
                ' The phase is turned into time by dividing by the peak frequency and adding the
                ' first observation's JD. At Freq = 0.5 a phase of 0.12 falls 0.24 after a(0).jd.
                MidTransit_TB.Text = (Math.Round(((MidTransit / CurrentPerWin.PeakMatrix(1).Freq) + CurrentPerWin.a(0).jd), Belreno.PM.MainLevel.TimeSignificantDigits)).ToString
                TransitDepth_TB.Text = (Math.Round(CurrentPerWin.depth, 4)).ToString
                ' The duration is the transit's phase fraction divided by the frequency, which is
                ' the fraction times the period.
                TransitDuration_TB.Text = (Math.Round(CurrentPerWin.qtran / CurrentPerWin.PeakMatrix(1).Freq, 4)).ToString
                IngressPhase_TB.Text = (Math.Round(CurrentPerWin.GetIngressPhase(), 4)).ToString
                EgressPhase_TB.Text = (Math.Round(CurrentPerWin.GetEgressPhase(), 4)).ToString
            Else
                EEBLS_GB.Visible = False
            End If
        Catch AnyException As Exception
        End Try 'err PerWinInfoForm_ShowEEBLSdata()
    End Sub
    ''' <summary>
    ''' Rebuilds the method-specific parameter rows below the epoch row and sizes the form for them.
    ''' The base height is ScaleY(405), and ScaleY(25) is added for each extra row. Phase mode adds
    ''' ScaleY(12) more to make room for the mean-amplitude row. Methods not listed leave the size
    ''' unchanged.
    ''' </summary>
    Private Sub ShowExtraANOVAdata()
        'the number of terms of the selected period if one of the analysis of variance methods is selected
        Try
            Dim CurrentPerWin As PerWindow
            If IsWWZ Then
                CurrentPerWin = Me.ParentWWZPerWinForm.ParentPerWin
            Else
                CurrentPerWin = Me.ParentPerWinForm.ParentPerWin
            End If

            ' Disposing the previous call's controls first keeps repeated refreshes from stacking
            ' duplicate rows on the form.
            For Each OldControl As Control In ExtraANOVAControls
                Me.Controls.Remove(OldControl)
                OldControl.Dispose()
            Next
            ExtraANOVAControls.Clear()
            ' Snapshot of the controls before new ones are added; the difference is saved at the
            ' end as this call's set.
            Dim ControlsBefore As List(Of Control) = Me.Controls.Cast(Of Control).ToList

            Dim ExtraLabelsStartPosition As Integer = ScaleY(12)
            Dim PerInfoFormSmallHeight As Integer = ScaleY(405)
            Dim PerInfoFormCloseButtonSmallTop As Integer = ScaleY(335)

            Select Case CurrentPerWin.PeriodAnalysisMethod
                ' Methods with no extra parameter row get only the base size.
                Case PMethod.cDworetskyAnalysis, PMethod.cLombAnalysis, PMethod.cBloomfieldAnalysis, PMethod.cDCDFTAnalysis, PMethod.cJurkewichAnalysis, PMethod.cFourierDeemingAnalysis, PMethod.cSpectralWindowAnalysis, PMethod.cCleanestAnalysis, PMethod.cLaflerKinmanAnalysis, PMethod.cEASolverAnalysis, PMethod.CLombGLSAnalysis
                    'no additional ANOVA data needed
                    Me.Height = PerInfoFormSmallHeight
                    Me.Close_Btn.Top = PerInfoFormCloseButtonSmallTop

                Case PMethod.cRensonAnalysis, PMethod.cANOVAAnalysis
                    Me.Height = PerInfoFormSmallHeight + ScaleY(25)
                    Me.Close_Btn.Top = PerInfoFormCloseButtonSmallTop + ScaleY(25)
                    If Me.InPhaseWinMode Then
                        Me.Close_Btn.Top += ExtraLabelsStartPosition
                        Me.Height += ExtraLabelsStartPosition
                    End If

                    ' These controls are created on every call and replace the previous call's. They
                    ' are placed one row (29 scaled pixels) below the epoch row.
                    Dim NthLabel As New Label
                    Dim NthTextBox As New TextBox
                    NthLabel.Text = "Time Divisions of ANOVA"
                    NthLabel.Width = ScaleX(123)
                    ' The row is aligned with the epoch label and text box, one row (29 scaled
                    ' pixels) lower.
                    NthLabel.Left = Me.Epoch_Lbl.Left
                    NthLabel.Top = Me.Epoch_Lbl.Top + ScaleY(29)
                    Me.Controls.Add(NthLabel)

                    NthTextBox.Text = CurrentPerWin.Nh
                    NthTextBox.ReadOnly = True
                    NthTextBox.Width = ScaleX(40)
                    NthTextBox.Left = Me.Epoch_TB.Left
                    NthTextBox.Top = Me.Epoch_TB.Top + ScaleY(29)
                    Me.Controls.Add(NthTextBox)

                    'The Renson Method uses "Dm"
                    If CurrentPerWin.PeriodAnalysisMethod = PMethod.cRensonAnalysis Then
                        NthLabel.Text = "Part points/cy"
                        NthTextBox.Text = CurrentPerWin.dm
                    End If
                    NthTextBox.BringToFront() 'Disables Mnemonic selection, allowing user to copy the value from the text field

                ' Both parameters share one row: the first box sits 30 scaled pixels right of its
                ' label, and the second label starts 100 scaled pixels in.
                Case PMethod.cPDMAnalysis, PMethod.cAoVAnalysis, PMethod.cAoVTrAnalysis, PMethod.cCEAnalysis
                    Me.Height = PerInfoFormSmallHeight + ScaleY(25)
                    Me.Close_Btn.Top = PerInfoFormCloseButtonSmallTop + ScaleY(25)
                    If Me.InPhaseWinMode Then
                        Me.Close_Btn.Top += ExtraLabelsStartPosition
                        Me.Height += ExtraLabelsStartPosition
                    End If
                    Dim Par1Label As New Label
                    Dim Par2Label As New Label
                    Dim Par1TextBox As New TextBox
                    Dim Par2TextBox As New TextBox
                    Par1Label.Text = "Parental pts/n-bin"
                    Par2Label.Text = "Nr of bins/cycle"

                    Par1Label.Left = Me.Epoch_Lbl.Left
                    Par1Label.Top = Me.Epoch_Lbl.Top + ScaleY(29)
                    Par2Label.Left = Par1Label.Left + ScaleX(100)
                    Par2Label.Top = Me.Epoch_Lbl.Top + ScaleY(29)
                    Me.Controls.Add(Par1Label)
                    Me.Controls.Add(Par2Label)

                    Par1TextBox.ReadOnly = True
                    Par1TextBox.Width = ScaleX(40)
                    Par1TextBox.Left = Par1Label.Left + ScaleX(30)
                    Par1TextBox.Top = Me.Epoch_TB.Top + ScaleY(29)

                    Par2TextBox.ReadOnly = True
                    Par2TextBox.Width = ScaleX(40)
                    Par2TextBox.Left = Me.Epoch_TB.Left
                    Par2TextBox.Top = Me.Epoch_TB.Top + ScaleY(29)

                    Par1TextBox.Text = CurrentPerWin.TrNb
                    Par2TextBox.Text = CurrentPerWin.TrNc
                    ' For CE the generic Nb and Nc replace the TrNb and TrNc set just above.
                    If CurrentPerWin.PeriodAnalysisMethod = PMethod.cDeemingAnalysis OrElse CurrentPerWin.PeriodAnalysisMethod = PMethod.cCEAnalysis Then 'legacy
                        Par1TextBox.Text = CurrentPerWin.Nb
                        Par2TextBox.Text = CurrentPerWin.Nc
                    End If

                    Me.Controls.Add(Par1TextBox)
                    Me.Controls.Add(Par2TextBox)
                    'Disables Mnemonic selection, allowing user to copy the value from the text field
                    Par1TextBox.BringToFront()
                    Par2TextBox.BringToFront()

                ' FALC needs two rows, so 2 × ScaleY(25) is added; the second row is placed 29
                ' scaled pixels below the first.
                Case PMethod.cFALCAnalysis
                    Me.Height = PerInfoFormSmallHeight + 2 * ScaleY(25)
                    Me.Close_Btn.Top = PerInfoFormCloseButtonSmallTop + 2 * ScaleY(25)
                    If Me.InPhaseWinMode Then
                        Me.Close_Btn.Top += ExtraLabelsStartPosition
                        Me.Height += ExtraLabelsStartPosition
                    End If

                    Dim m0Label As New Label
                    Dim NfbLabel As New Label
                    Dim m0TextBox As New TextBox
                    Dim NfbTextBox As New TextBox
                    m0Label.Text = "Nr of terms/Best-Fit Sinusoid"
                    m0Label.Width = ScaleX(123)
                    m0Label.Left = Me.Epoch_Lbl.Left
                    m0Label.Top = Me.Epoch_Lbl.Top + ScaleY(29)
                    Me.Controls.Add(m0Label)

                    m0TextBox.ReadOnly = True
                    m0TextBox.Width = ScaleX(40)
                    m0TextBox.Left = Me.Epoch_TB.Left
                    m0TextBox.Top = Me.Epoch_TB.Top + ScaleY(29)
                    m0TextBox.Text = CurrentPerWin.Nh
                    Me.Controls.Add(m0TextBox)

                    NfbLabel.Text = "Nr of terms /cycle"
                    NfbLabel.Width = ScaleX(123)
                    NfbLabel.Left = Me.Epoch_Lbl.Left
                    NfbLabel.Top = m0Label.Top + ScaleY(29)
                    Me.Controls.Add(NfbLabel)

                    NfbTextBox.ReadOnly = True
                    NfbTextBox.Width = ScaleX(40)
                    NfbTextBox.Left = Me.Epoch_TB.Left
                    NfbTextBox.Top = m0TextBox.Top + ScaleY(29)
                    NfbTextBox.Text = CurrentPerWin.dm
                    Me.Controls.Add(NfbTextBox)

                    m0TextBox.BringToFront() 'Disables mnemonic selection, allowing user to copy the value from the text field
                    NfbTextBox.BringToFront()

                ' EEBLS gets three rows: Nb, then the minimum and maximum transit fractions, each
                ' 29 scaled pixels below the one before.
                Case PMethod.cEEBLSAnalysis

                    Me.Height = PerInfoFormSmallHeight + 3 * ScaleY(25)
                    Me.Close_Btn.Top = PerInfoFormCloseButtonSmallTop + 3 * ScaleY(25)
                    If Me.InPhaseWinMode Then
                        Me.Close_Btn.Top += ExtraLabelsStartPosition
                        Me.Height += ExtraLabelsStartPosition
                    End If

                    Dim NumObs2Label As New Label
                    Dim FracNbobsLabel As New Label
                    Dim MaxFracLabel As New Label

                    Dim NumObs2TextBox As New TextBox
                    Dim MinFracTextBox As New TextBox
                    Dim MaxFracTextBox As New TextBox

                    NumObs2Label.Text = "Number of observations/unit"
                    NumObs2Label.Left = Me.Epoch_Lbl.Left
                    NumObs2Label.Top = Me.Epoch_Lbl.Top + ScaleY(29)
                    Me.Controls.Add(NumObs2Label)

                    NumObs2TextBox.Text = CurrentPerWin.Nb
                    NumObs2TextBox.ReadOnly = True
                    NumObs2TextBox.Width = ScaleX(40)
                    NumObs2TextBox.Left = Me.Epoch_TB.Left
                    NumObs2TextBox.Top = Me.Epoch_TB.Top + ScaleY(29)
                    Me.Controls.Add(NumObs2TextBox)

                    FracNbobsLabel.Text = "Minimum transit fraction"
                    FracNbobsLabel.Width = ScaleX(123)
                    FracNbobsLabel.Left = Me.Epoch_Lbl.Left
                    FracNbobsLabel.Top = NumObs2Label.Top + ScaleY(29)
                    Me.Controls.Add(FracNbobsLabel)
                    MinFracTextBox.Text = CurrentPerWin.MinFrac
                    MinFracTextBox.ReadOnly = True
                    MinFracTextBox.Width = ScaleX(40)
                    MinFracTextBox.Left = Me.Epoch_TB.Left
                    MinFracTextBox.Top = NumObs2TextBox.Top + ScaleY(29)
                    Me.Controls.Add(MinFracTextBox)

                    MaxFracLabel.Text = "Maxium transit fraction"
                    MaxFracLabel.Width = ScaleX(123)
                    MaxFracLabel.Left = Me.Epoch_Lbl.Left
                    MaxFracLabel.Top = FracNbobsLabel.Top + ScaleY(29)
                    Me.Controls.Add(MaxFracLabel)

                    MaxFracTextBox.Text = CurrentPerWin.MaxFrac
                    MaxFracTextBox.ReadOnly = True
                    MaxFracTextBox.Width = ScaleX(40)
                    MaxFracTextBox.Left = Me.Epoch_TB.Left
                    MaxFracTextBox.Top = MinFracTextBox.Top + ScaleY(29)
                    Me.Controls.Add(MaxFracTextBox)

                    MinFracTextBox.BringToFront()
                    MaxFracTextBox.BringToFront()

                ' WWZ shows the decay constant and the number of time divisions side by side in
                ' one row, with the second box aligned under the epoch button.
                Case PMethod.cWWZAnalysis

                    Me.Height = PerInfoFormSmallHeight + ScaleY(25)
                    Me.Close_Btn.Top = PerInfoFormCloseButtonSmallTop + ScaleY(25)
                    If Me.InPhaseWinMode Then
                        Me.Close_Btn.Top += ExtraLabelsStartPosition
                        Me.Height += ExtraLabelsStartPosition
                    End If
                    Dim FoldingConstantLbl As New Label
                    Dim TimeDivisionsLabel As New Label
                    Dim FoldingConstantTB As New TextBox
                    Dim TimeDivisionsTB As New TextBox
                    FoldingConstantLbl.Text = "Fading memory"
                    TimeDivisionsLabel.Text = "Nr time bins"
                    FoldingConstantLbl.Left = Me.Epoch_Lbl.Left
                    FoldingConstantLbl.Top = Me.Epoch_Lbl.Top + ScaleY(29)
                    TimeDivisionsLabel.Left = Me.Epoch_TB.Left + ScaleX(20)
                    TimeDivisionsLabel.Top = Me.Epoch_Lbl.Top + ScaleY(29)
                    Me.Controls.Add(FoldingConstantLbl)
                    Me.Controls.Add(TimeDivisionsLabel)

                    FoldingConstantTB.ReadOnly = True
                    FoldingConstantTB.Width = ScaleX(40)
                    FoldingConstantTB.Left = FoldingConstantLbl.Left + ScaleX(90)
                    FoldingConstantTB.Top = Me.Epoch_TB.Top + ScaleY(29)

                    TimeDivisionsTB.ReadOnly = True
                    TimeDivisionsTB.Width = ScaleX(40)
                    TimeDivisionsTB.Left = Me.Epoch_Btn.Left
                    TimeDivisionsTB.Top = Me.Epoch_TB.Top + ScaleY(29)

                    FoldingConstantTB.Text = CurrentPerWin.DecayConstant
                    TimeDivisionsTB.Text = CurrentPerWin.TimeDivisions
                    Me.Controls.Add(FoldingConstantTB)
                    Me.Controls.Add(TimeDivisionsTB)
                    'Disables mnemonic selection, allowing user to copy the value from the text field
                    FoldingConstantTB.BringToFront()
                    TimeDivisionsTB.BringToFront()

            End Select

            ' Everything not in the earlier snapshot was added by this call, so the removal step
            ' of the next call covers all of it.
            ExtraANOVAControls.AddRange(Me.Controls.Cast(Of Control).Except(ControlsBefore))

        Catch AnyException As Exception
        End Try 'err PerWinInfoForm.ShowExtraANOVAdata()
    End Sub

    ''' <summary>
    ''' Opens the mean-noise-power-level form once. A second click only brings the open form to the
    ''' front, and the open check relies on the flag rather than the form's Visible property.
    ''' </summary>
    Private Sub MNPL_Btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MNPL_Btn.Click
        Try
            If MNPLFormVisible = True Then 'MNPLForm.Visible = True then gives an error if the form is closed with the normal way, not with form.close()
                MNPLForm.BringToFront()
            Else
                MNPLForm = New MeanNoisePowerLevelForm
                MNPLForm.InitMNPLForm(Me)
                MNPLForm.Show()
                SetWindowPlacement(Me, MNPLForm, eWindowPlacementMethod.cTopRightPlacement)
            End If
        Catch AnyException As Exception
        End Try 'err PerWinInfoForm.MNPL_Btn_Click()
    End Sub

    ''' <summary>
    ''' Opens the epoch form once, initialised for WWZ or for plain periods according to IsWWZ, and
    ''' placed at the bottom right of this form; later clicks raise the existing form.
    ''' </summary>
    Private Sub Epoch_Btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Epoch_Btn.Click
        Try
            If EpochFormVisible = True Then 'EpochForm.Visible = True then gives an error if the form is closed with the normal way, not with form.close()
                EpochForm.BringToFront()
            Else
                EpochForm = New PerEpochForm
                If IsWWZ Then
                    EpochForm.InitWWZEpochForm(Me)
                Else
                    EpochForm.InitEpochForm(Me)
                End If
                EpochForm.Show()
                SetWindowPlacement(Me, EpochForm, eWindowPlacementMethod.cBottomRightPlacement)
            End If
        Catch AnyException As Exception
        End Try 'err PerWinInfoForm.Epoch_Btn_Click()
    End Sub

#End Region

#Region " Tool Tip Handling "
    ''' <summary>
    ''' On hover, shows the time span converted to hours when the base is days. The box text is
    ''' converted to a number and multiplied by 24, so "1.5" shows as "36.00h". Empty text shows
    ''' nothing.
    ''' </summary>
    Private Sub ShowTimeSpanDays(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeSpan_TB.MouseHover
        'displays a ToolTip with the timespan of the data in hours (only when input base is days)
        Try
            Dim CurrentPerWin As PerWindow
            If IsWWZ Then
                CurrentPerWin = Me.ParentWWZPerWinForm.ParentPerWin
            Else
                CurrentPerWin = Me.ParentPerWinForm.ParentPerWin
            End If

            If CurrentPerWin.BaseIsDays Then
                If Me.TimeSpan_TB.Text.Length > 0 Then
                    If TTip Is Nothing Then TTip = New System.Windows.Forms.ToolTip
                    ' The balloon stays up for 30000 ms and appears with no delay.
                    TTip.AutoPopDelay = 30000
                    TTip.UseFading = True
                    TTip.InitialDelay = 0
                    TTip.UseAnimation = True
                    TTip.ShowAlways = True
                    TTip.IsBalloon = True
                    TTip.SetToolTip(Me.TimeSpan_TB, FormatDecimals(Math.Round(Me.TimeSpan_TB.Text * 24, 2), 2) & "h")
                End If
            End If
        Catch AnyException As Exception
        End Try 'err PerWinInfoForm.ShowTimeSpanDays()
    End Sub
    ''' <summary>
    ''' Sets the explanatory FAP balloon on the significance picture; it is shared by the hover and
    ''' click handlers below, so either one shows the text.
    ''' </summary>
    Private Sub DisplaySignificanceTooltip()

        Try
            If TTip Is Nothing Then TTip = New System.Windows.Forms.ToolTip
            TTip.AutoPopDelay = 30000
            TTip.UseFading = True
            TTip.InitialDelay = 0
            TTip.UseAnimation = True
            TTip.ShowAlways = True
            TTip.IsBalloon = True
            TTip.SetToolTip(Me.Significance_PB, "The FAP takes into account the number of independent samples Nind found by - N / df - 1. Calculating FAP1, samples are counted starting from the cursor frequency. Calculating FAP2, samples are counted starting from the maximum frequency observed.")
        Catch AnyException As Exception
        End Try 'err PerWinInfoForm.DisplaySignificanceTooltip()
    End Sub
    Private Sub Significance_PB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Significance_PB.MouseHover
        Me.DisplaySignificanceTooltip()
    End Sub
    ''' <summary>
    ''' A click sets the same tooltip, so the text is still shown when hovering alone does not bring
    ''' it up.
    ''' </summary>
    Private Sub Significance_PB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Significance_PB.Click
        Me.DisplaySignificanceTooltip()
    End Sub
#End Region

End Class
