' Collects the settings for a period search on one light curve window and starts the chosen
' analysis when OK is pressed. ActualizePeriodMethods loads the controls for a new analysis, and
' StartPeriodAnalysis does so for one given method, loading from the shared settings or from a
' PerWindow. Both load with ProgrammaticChangeInControl raised, so the change handlers stay quiet.
' The user's edits then pass through the CheckedChanged, TextChanged and LostFocus handlers, which
' check each box, write it back to Belreno.PM.PeriodMethodForm and keep RangeStart_DaysTime and
' RangeEnd_DaysTime in step with the range texts. OK_Btn_Click maps the stored method selector to
' one analyzer class and hands it the days range, step count, base, unit and method parameters.
' ApliedParam decides whether parameter boxes are filled from the settings or from PerWin;
' RefreshForm and closing rely on the light curve window that an earlier Actualize call recorded.
Option Compare Text

''' <summary>
''' Period-method dialog with two modes. For a new analysis it reads and writes the settings kept in
''' Belreno.PM.PeriodMethodForm; for an applied one it reads PerWin. The range is held twice: as
''' text in the chosen base and unit, and as days in RangeStart_DaysTime and RangeEnd_DaysTime.
''' </summary>
Public Class PeriodMethodForm

    ' Mono rebuilds a form's window when MdiParent is first set inside its Load, and then fails to
    ' activate it; set before the window exists, the assignment in Load changes nothing.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    ' A bunch of vars
    ' ****************************************************************************************************
    Dim LObsWinForm As ObsWindowForm

    ''' <summary>
    ''' The applied analysis whose values are shown. Only ActualizePerPeriodMethods assigns it and
    ''' UpdateMethodParamGridApliedMethods reads it, so it stays Nothing while the dialog only
    ''' serves new analyses.
    ''' </summary>
    Dim PerWin As PerWindow
    ''' <summary>
    ''' Raised around every block that sets controls from code. Each CheckedChanged, TextChanged and
    ''' LostFocus handler exits at once while it is True. Loading values therefore neither converts
    ''' the range texts again nor writes half-loaded values back to the shared settings.
    ''' </summary>
    Dim ProgrammaticChangeInControl As Boolean = False
    ''' <summary>
    ''' False until the first Actualize call. The parameter TextChanged and LostFocus handlers
    ''' ignore edits until then, while the range and resolution handlers do not test it.
    ''' </summary>
    Dim ReloadPreviousVals As Boolean = False

    Private Sub PeriodMethodForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With a Manual start position, the Location set next is kept rather than replaced by a
        ' framework-chosen one. The point used is the primary screen's full width and height.
        StartPosition = FormStartPosition.Manual
        Dim loc As New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        Me.Location = loc

        ' The form becomes an MDI child of Belreno. The BringToFront handlers below raise it among
        ' the other child windows when it is clicked.
        MdiParent = Belreno

        ' The modified Rayleigh button is hidden on every load, so the user cannot pick it from
        ' the selector. Code still checks it when the stored selector names that method.
        ModR_RB.Visible = False
    End Sub

    ''' <summary>
    ''' Settings are saved first, while every value the handlers wrote back is in place. Then the
    ''' light curve window is told the dialog is gone, and the form is torn down.
    ''' </summary>
    Private Sub PeriodMethodForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Belreno.PM.SaveMemoryNow()

        ' Clears the flag that both Actualize routines set to True on the light curve window they
        ' were given.
        LObsWinForm.PeriodMethodFormVisible = False

        ' The form is disposed while closing, so this instance cannot be shown again; a later
        ' request needs a new PeriodMethodForm.
        MyBase.Dispose()

        Base.ReleaseMemory()
    End Sub

    Private Sub PeriodMethodForm_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        BringToFront()
    End Sub

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        ' Close raises FormClosing, so cancelling still saves the shared settings, clears the
        ' light curve window's flag and disposes the form. Only the analysis is skipped.
        Me.Close()
    End Sub

    ''' <summary>
    ''' True while the controls show an applied PerWindow. UpdateMethodParamGrid reads it to choose
    ''' PerWin or the shared settings as the source of the parameter texts.
    ''' </summary>
    Private ApliedParam As Boolean
    ' ****************************************************************************************************

    ' THE Sub to call when running period methods, this is for new methods, i.e., when they are not yet applied
    ' see next for applied methods
    ' ****************************************************************************************************
    Public Sub ActualizePeriodMethods(PObsWinForm As ObsWindowForm)
        ' Public entry for a new analysis that only forwards. RefreshForm and StartPeriodAnalysis
        ' call the private routine directly.
        ActualizePeriodMethods_(PObsWinForm)
    End Sub
    ''' <summary>
    ''' Loads every control from Belreno.PM.PeriodMethodForm in order: base and unit buttons, the
    ''' days range and its texts, the step count, then the method button and its parameters. Any
    ''' exception ends the load without a message.
    ''' </summary>
    Private Sub ActualizePeriodMethods_(PObsWinForm As ObsWindowForm)
        Try
            ' Marks the dialog as loaded, so parameter edits from now on are checked and stored.
            ReloadPreviousVals = True
            ' Selects the shared settings, not PerWin, as the source that UpdateMethodParamGrid
            ' uses in the calls below.
            ApliedParam = False

            LObsWinForm = PObsWinForm

            LObsWinForm.PeriodMethodFormVisible = True

            ' The same prefix is used in both modes, followed by the light curve window's title.
            Me.Text = PerPMethodStr + LObsWinForm.Text
            ' Raised before the radio buttons are checked. Otherwise checking BaseHours_RB or
            ' UnitFreq_RB would run their handlers, which would rewrite the range texts from the
            ' days values still left from before and store them.
            ProgrammaticChangeInControl = True

            ' Option Compare Text makes this comparison ignore letter case. Any stored value other
            ' than the hours string selects Days.
            If Belreno.PM.PeriodMethodForm.BaseSelectorRB = BaseHoursStr Then
                BaseHours_RB.Checked = True
            Else
                BaseDays_RB.Checked = True
            End If

            ' Any stored unit other than the frequency string selects Time.
            If Belreno.PM.PeriodMethodForm.UnitSelectorRB = UnitFreqStr Then
                UnitFreq_RB.Checked = True
            Else
                UnitTime_RB.Checked = True
            End If

            ' The days range and the range texts are restored separately. The texts are not
            ' recomputed from the days, so they show exactly what was last stored.
            RangeStart_DaysTime = Belreno.PM.PeriodMethodForm.RangeStart_DaysTime
            RangeEnd_DaysTime = Belreno.PM.PeriodMethodForm.RangeEnd_DaysTime
            RangeResolution_TB.Text = Belreno.PM.PeriodMethodForm.RangeResolutionTB
            RangeStart_TB.Text = Belreno.PM.PeriodMethodForm.RangeStartTB
            RangeEnd_TB.Text = Belreno.PM.PeriodMethodForm.RangeEndTB

            ' The resolution controls are shown by default; only the EASolver case below hides
            ' them again.
            RangeResolution_TB.Visible = True
            RangeResolution_Lbl.Visible = True

            ' Hides every parameter control and the parameters group, so only the method chosen
            ' below shows its boxes.
            ResetMethodsSelector()

            ' Earchange method paramenters according to method selected
            Select Case Base.GetPMethod(Belreno.PM.PeriodMethodForm.MethodSelectorRB)
                ' The guard is raised, so checking a method's button skips its CheckedChanged
                ' handler. Each case therefore repeats what that handler would do: methods with
                ' parameters fill their boxes and show the grid.
                Case Base.PMethod.cLombAnalysis
                    LombScargle_RB.Checked = True
                Case Base.PMethod.CLombGLSAnalysis
                    LombScargleGLS_RB.Checked = True
                Case Base.PMethod.cBGLSAnalysis
                    BGLS_RB.Checked = True
                Case Base.PMethod.cBloomfieldAnalysis
                    Bloomfield_RB.Checked = True
                Case Base.PMethod.cFourierDeemingAnalysis
                    DFT_RB.Checked = True
                Case Base.PMethod.cDCDFTAnalysis
                    DCDFT_RB.Checked = True
                Case Base.PMethod.cEASolverAnalysis
                    EASolver_RB.Checked = True
                    ' In this selection EASolver alone hides the step count. OK_Btn_Click still
                    ' reads and requires the resolution text for it.
                    RangeResolution_Lbl.Visible = False
                    RangeResolution_TB.Visible = False
                Case Base.PMethod.cCleanestAnalysis
                    Cleanest_RB.Checked = True
                Case Base.PMethod.cFALCAnalysis
                    FALC_RB.Checked = True
                    ' FALC keeps its harmonics count in NbrHarmonics_TB and its FALCObsMagError
                    ' value in Decay_TB. UpdateMethodParamGrid then loads the same stored values
                    ' again while it places the boxes.
                    NbrHarmonics_TB.Text = Belreno.PM.PeriodMethodForm.FALCNbrHarmonics
                    Decay_TB.Text = Belreno.PM.PeriodMethodForm.FALCObsMagError
                    UpdateMethodParamGrid(Base.PMethod.cFALCAnalysis, True)
                Case Base.PMethod.cANOVAAnalysis
                    Anova_RB.Checked = True
                    NbrHarmonics_TB.Text = Belreno.PM.PeriodMethodForm.NbrHarmonics
                    UpdateMethodParamGrid(Base.PMethod.cANOVAAnalysis, True)
                Case Base.PMethod.cJurkewichAnalysis
                    Jurkewich_RB.Checked = True
                Case Base.PMethod.cDworetskyAnalysis
                    Dworetsky_RB.Checked = True
                Case Base.PMethod.cRensonAnalysis
                    Renson_RB.Checked = True
                    ' Renson reuses NbrHarmonics_TB for its RensonDm value, under the
                    ' ObsMagError_Lbl label that the grid update places beside it.
                    NbrHarmonics_TB.Text = Belreno.PM.PeriodMethodForm.RensonDm
                    UpdateMethodParamGrid(Base.PMethod.cRensonAnalysis, True)
                Case Base.PMethod.cPDMAnalysis
                    PDM_RB.Checked = True
                    ' PDM and CE share the Nb and Nc settings, while AoV, AoV transit and EEBLS
                    ' below each keep their own.
                    Nb_TB.Text = Belreno.PM.PeriodMethodForm.Nb
                    Nc_TB.Text = Belreno.PM.PeriodMethodForm.Nc
                    UpdateMethodParamGrid(Base.PMethod.cPDMAnalysis, True)
                Case Base.PMethod.cCEAnalysis
                    CE_RB.Checked = True
                    Nb_TB.Text = Belreno.PM.PeriodMethodForm.Nb
                    Nc_TB.Text = Belreno.PM.PeriodMethodForm.Nc
                    UpdateMethodParamGrid(Base.PMethod.cCEAnalysis, True)
                Case Base.PMethod.cLaflerKinmanAnalysis
                    Lafler_RB.Checked = True
                Case Base.PMethod.cAoVAnalysis
                    PBAOV_RB.Checked = True
                    Nb_TB.Text = Belreno.PM.PeriodMethodForm.AoVNb
                    Nc_TB.Text = Belreno.PM.PeriodMethodForm.AoVNc
                    UpdateMethodParamGrid(Base.PMethod.cAoVAnalysis, True)
                Case Base.PMethod.cEEBLSAnalysis
                    EEBLS_RB.Checked = True
                    Nb_TB.Text = Belreno.PM.PeriodMethodForm.EEBLSNb
                    MinFrac_TB.Text = Belreno.PM.PeriodMethodForm.MinFrac
                    MaxFrac_TB.Text = Belreno.PM.PeriodMethodForm.MaxFrac
                    UpdateMethodParamGrid(Base.PMethod.cEEBLSAnalysis, True)
                Case Base.PMethod.cAoVTrAnalysis
                    AOVTransit_RB.Checked = True
                    Nb_TB.Text = Belreno.PM.PeriodMethodForm.AoVTrNb
                    Nc_TB.Text = Belreno.PM.PeriodMethodForm.AoVTrNc
                    UpdateMethodParamGrid(Base.PMethod.cAoVTrAnalysis, True)
                Case Base.PMethod.cWWZAnalysis
                    WWZ_RB.Checked = True
                    Decay_TB.Text = Belreno.PM.PeriodMethodForm.DecayConstant
                    TimeDivisions_TB.Text = Belreno.PM.PeriodMethodForm.TimeDivisions
                    UpdateMethodParamGrid(Base.PMethod.cWWZAnalysis, True)
                Case Base.PMethod.cModifiedRayleighAnalysis
                    ModR_RB.Checked = True
                    NbrHarmonics_TB.Text = Belreno.PM.PeriodMethodForm.RayleighHarmonic
                    UpdateMethodParamGrid(Base.PMethod.cModifiedRayleighAnalysis, True)
                Case Base.PMethod.cModifiedZAnalysis
                    ' No button is checked here and no parameters are shown. The stored selector
                    ' is left as it is, so OK_Btn_Click still reaches its Modified Z case.
                    MsgBox(" Modified Z method currently disabled.", MsgBoxStyle.OkOnly)
                Case Base.PMethod.cSpectralWindowAnalysis
                    SpectralWindow_RB.Checked = True
            End Select
            ' Dropped only after every control is loaded, so that later user edits reach the
            ' handlers.
            ProgrammaticChangeInControl = False
        Catch ex As Exception

        End Try
    End Sub
    ' ****************************************************************************************************

    ' THE Sub to take the user changes on an already applied period method
    ' ****************************************************************************************************
    Private Sub ActualizePerPeriodMethods(PerWin As PerWindow, PObsWinForm As ObsWindowForm)
        ' Fills the dialog from an applied PerWindow: base and unit buttons from its flags, the
        ' days range through Base.ToDaysTime, the texts from its raw range and step count, then
        ' the method button and its parameters. The method comes from the stored selector, which
        ' StartPeriodAnalysis writes just before the call.
        Try
            ReloadPreviousVals = True
            ApliedParam = True

            LObsWinForm = PObsWinForm

            LObsWinForm.PeriodMethodFormVisible = True

            ' The parameter shadows the field, so MyClass is needed to reach the field. The field
            ' must be set before ResetMethodsSelector below, because the applied grid routine
            ' reads its values.
            MyClass.PerWin = PerWin

            Text = PerPMethodStr + LObsWinForm.Text

            ProgrammaticChangeInControl = True

            ' The local holds the negation: True means PerWin's base is not days, and then the
            ' Hours button is checked.
            Dim BaseIsDays As Boolean = Not PerWin.BaseIsDays

            If BaseIsDays Then
                BaseHours_RB.Checked = True
            Else
                BaseDays_RB.Checked = True
            End If

            ' Here too True means PerWin's unit is not time, which checks the Frequency button.
            Dim UnitIsTime As Boolean = Not PerWin.UnitIsTime

            If UnitIsTime Then
                UnitFreq_RB.Checked = True
            Else
                UnitTime_RB.Checked = True
            End If

            ' Base.ToDaysTime converts PerWin's start and end from its own unit and base into
            ' days, the form the analyzers receive.
            RangeStart_DaysTime = Base.ToDaysTime(PerWin.RangeStart, PerWin.UnitIsTime, PerWin.BaseIsDays)
            RangeEnd_DaysTime = Base.ToDaysTime(PerWin.RangeEnd, PerWin.UnitIsTime, PerWin.BaseIsDays)

            ' A conversion can reverse the order of the two ends. Swapping keeps
            ' RangeStart_DaysTime the smaller value, because OK_Btn_Click passes the two fields as
            ' start and end.
            If RangeStart_DaysTime > RangeEnd_DaysTime Then
                Dim A, B
                A = RangeStart_DaysTime
                B = RangeEnd_DaysTime
                ' A and B are copies handed to Base.Swap. Its results are written back with A as
                ' the start and B as the end.
                Base.Swap(A, B)

                RangeEnd_DaysTime = B
                RangeStart_DaysTime = A
            End If

            ' The texts keep PerWin's own unit and base, with the smaller number first whatever
            ' its order in PerWin. For example, RangeStart 2 and RangeEnd 0.1 give a start text of
            ' 0.1 and an end text of 2.
            RangeResolution_TB.Text = CStr(PerWin.RangeSteps)
            RangeStart_TB.Text = CStr(Base.Minimum(PerWin.RangeStart, PerWin.RangeEnd))
            RangeEnd_TB.Text = CStr(Base.Maximum(PerWin.RangeStart, PerWin.RangeEnd))
            ' ApliedParam is already True, so the reset calls the applied grid routine, which
            ' copies PerWin's fields into the boxes while it hides them.
            ResetMethodsSelector()

            RangeResolution_TB.Visible = True
            RangeResolution_Lbl.Visible = True

            ' The method is taken from the stored selector, not from PerWin.
            Dim PerMethod As Base.PMethod = Base.GetPMethod(Belreno.PM.PeriodMethodForm.MethodSelectorRB)

            Select Case PerMethod
                Case Base.PMethod.cPDMAnalysis
                    PDM_RB.Checked = True

                    ' PDM and CE read Nb and Nc, while AoV and AoV transit read TrNb and TrNc. The
                    ' grid update that follows writes the same values again while it places the
                    ' boxes.
                    Nb_TB.Text = CStr(PerWin.Nb)
                    Nc_TB.Text = CStr(PerWin.Nc)

                    UpdateMethodParamGrid(Base.PMethod.cPDMAnalysis, True)
                Case Base.PMethod.cRensonAnalysis
                    Renson_RB.Checked = True

                    ' PerWin.dm fills the Renson box; FALC below puts the same field into
                    ' Decay_TB.
                    NbrHarmonics_TB.Text = CStr(PerWin.dm)

                    UpdateMethodParamGrid(Base.PMethod.cRensonAnalysis, True)
                Case Base.PMethod.cDworetskyAnalysis
                    Dworetsky_RB.Checked = True
                Case Base.PMethod.cLombAnalysis
                    LombScargle_RB.Checked = True
                Case Base.PMethod.cBloomfieldAnalysis
                    Bloomfield_RB.Checked = True
                Case Base.PMethod.cDCDFTAnalysis
                    DCDFT_RB.Checked = True
                Case Base.PMethod.cJurkewichAnalysis
                    Jurkewich_RB.Checked = True
                Case Base.PMethod.cFourierDeemingAnalysis
                    DFT_RB.Checked = True
                Case Base.PMethod.cSpectralWindowAnalysis
                    SpectralWindow_RB.Checked = True
                Case Base.PMethod.cANOVAAnalysis
                    Anova_RB.Checked = True

                    ' PerWin.Nh serves both ANOVA here and the FALC harmonics count.
                    NbrHarmonics_TB.Text = CStr(PerWin.Nh)

                    UpdateMethodParamGrid(Base.PMethod.cANOVAAnalysis, True)
                Case Base.PMethod.cCleanestAnalysis
                    Cleanest_RB.Checked = True
                Case Base.PMethod.cEEBLSAnalysis
                    EEBLS_RB.Checked = True

                    Nb_TB.Text = CStr(PerWin.Nb)
                    MinFrac_TB.Text = CStr(PerWin.MinFrac)
                    MaxFrac_TB.Text = CStr(PerWin.MaxFrac)

                    UpdateMethodParamGrid(Base.PMethod.cEEBLSAnalysis, True)
                Case Base.PMethod.cLaflerKinmanAnalysis
                    Lafler_RB.Checked = True
                Case Base.PMethod.cEASolverAnalysis
                    EASolver_RB.Checked = True
                    RangeResolution_TB.Visible = False
                    RangeResolution_Lbl.Visible = False
                Case Base.PMethod.cFALCAnalysis
                    FALC_RB.Checked = True

                    NbrHarmonics_TB.Text = CStr(PerWin.Nh)
                    Decay_TB.Text = CStr(PerWin.dm)

                    UpdateMethodParamGrid(Base.PMethod.cFALCAnalysis, True)
                Case Base.PMethod.cAoVAnalysis
                    PBAOV_RB.Checked = True

                    Nb_TB.Text = CStr(PerWin.TrNb)
                    Nc_TB.Text = CStr(PerWin.TrNc)

                    UpdateMethodParamGrid(Base.PMethod.cAoVAnalysis, True)
                Case Base.PMethod.cAoVTrAnalysis
                    AOVTransit_RB.Checked = True

                    Nb_TB.Text = CStr(PerWin.TrNb)
                    Nc_TB.Text = CStr(PerWin.TrNc)

                    UpdateMethodParamGrid(Base.PMethod.cAoVTrAnalysis, True)
                Case Base.PMethod.CLombGLSAnalysis
                    LombScargleGLS_RB.Checked = True
                Case Base.PMethod.cWWZAnalysis
                    WWZ_RB.Checked = True

                    Decay_TB.Text = CStr(PerWin.DecayConstant)
                    TimeDivisions_TB.Text = CStr(PerWin.TimeDivisions)

                    UpdateMethodParamGrid(Base.PMethod.cWWZAnalysis, True)
                Case Base.PMethod.cModifiedRayleighAnalysis
                    ModR_RB.Checked = True

                    NbrHarmonics_TB.Text = CStr(PerWin.RayleighHarmonic)

                    UpdateMethodParamGrid(Base.PMethod.cModifiedRayleighAnalysis, True)
                Case Base.PMethod.cModifiedZAnalysis
                    ' As in the new-analysis load, no button and no parameters appear for Modified
                    ' Z.
                    MsgBox(" Modified Z method currently disabled.", MsgBoxStyle.OkOnly)
                Case Base.PMethod.cBGLSAnalysis
                    BGLS_RB.Checked = True
                Case Base.PMethod.cCEAnalysis
                    CE_RB.Checked = True

                    Nb_TB.Text = CStr(PerWin.Nb)
                    Nc_TB.Text = CStr(PerWin.Nc)

                    UpdateMethodParamGrid(Base.PMethod.cCEAnalysis, True)
            End Select
            ' Released once every control matches PerWin.
            ProgrammaticChangeInControl = False
        Catch ex As Exception

        End Try
    End Sub
    ' ****************************************************************************************************

    ' The sub to call for applied methods if you want to avoid changes in paramenters
    ' ****************************************************************************************************
    Public Sub StartPeriodAnalysis(PObsWinForm As ObsWindowForm, PM As Base.PMethod, Optional ParentPerWin As PerWindow = Nothing)
        ' Opens the dialog for one given method with the method selector hidden. A PerWindow
        ' switches to applied mode and loads its values; without one, the shared settings are
        ' loaded. Errors end it silently.
        Try
            ' The presence of a parent PerWindow alone decides the applied mode.
            ApliedParam = Not IsNothing(ParentPerWin)

            ' The form narrows to a scaled width of 200 with the method group hidden. Cancel sits
            ' 22 scaled units in from the right edge: where ScaleX returns its argument and Cancel
            ' is 75 wide, its Left is 200 − 75 − 22 = 103. ShowMethodSelector restores the wide
            ' layout.
            Method_GB.Visible = False
            Me.Width = Base.ScaleX(200)
            OK_Btn.Left = Base.ScaleX(10)
            Cancel_Btn.Left = (Me.Width - Cancel_Btn.Width - Base.ScaleX(22))
            ' Writing the method into the shared selector makes both loaders, OK_Btn_Click and the
            ' TextChanged handlers pick it. The value also stays stored for later new analyses.
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = Base.GetMethodStr(PM)
            If ApliedParam Then
                ActualizePerPeriodMethods(ParentPerWin, PObsWinForm)
            Else
                ActualizePeriodMethods_(PObsWinForm)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Restores the wide layout with the method group visible and clears applied mode, without
    ''' reloading any control. RefreshForm follows it with a full load.
    ''' </summary>
    Public Sub ShowMethodSelector()
        Method_GB.Visible = True
        Me.Width = Base.ScaleX(488)
        OK_Btn.Left = Base.ScaleX(120)
        Cancel_Btn.Left = Base.ScaleX(286)
        ApliedParam = False
    End Sub
    ' ****************************************************************************************************

    ' THE SUBS WHICH ACTUALLY CALL THE APPROPIATE MODULE WITH CORRECT PARAMETERS
    ' ****************************************************************************************************
    Private Sub OK_Btn_Click(sender As Object, e As EventArgs) Handles OK_Btn.Click
        ' Runs the analysis for the stored selector. Each case checks that its texts are filled,
        ' builds the analyzer and attaches the light curve window. It then runs PeriodLomb with
        ' the days range and step count and copies the typed range onto the analyzer's
        ' ParentPerWin. Any failure stops the run without a message.
        Try
            ' Moving focus to the button raises LostFocus on whichever box was being edited. Its
            ' handler checks the text and updates the days range before that range is read below.
            OK_Btn.Select()
            Base.set_wait_cursor(True)

            ' Saved before the analysis starts, after the LostFocus handler has stored the last
            ' edit.
            Belreno.PM.SaveMemoryNow()

            ' Base and unit go out as strings: Days and Time, unless the Hours or Frequency button
            ' is checked.
            Dim ProcBase As String = BaseDaysStr
            Dim ProcUnit As String = UnitTimeStr
            If BaseHours_RB.Checked Then ProcBase = BaseHoursStr
            If UnitFreq_RB.Checked Then ProcUnit = UnitFreqStr

            Dim PerMethod As Base.PMethod = Base.GetPMethod(Belreno.PM.PeriodMethodForm.MethodSelectorRB)

            Select Case PerMethod
                ' PeriodLomb takes method parameters by position. The seventh argument carries
                ' harmonics or time divisions, the eighth and ninth Nb and Nc, and the last two
                ' doubles default to 0.01 and 0.05 unless a method replaces them. Methods without
                ' parameters pass zeros and those defaults.
                Case Base.PMethod.cLombAnalysis
                    If Not CheckCommonParameters(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text) Then Exit Sub

                    Dim LSPeriod As New Period_LombScargle

                    LSPeriod.SetParentObsWinForm(LObsWinForm)

                    ' CInt(CDbl(...)) accepts a decimal step count and rounds it to the nearest
                    ' integer, with halves going to even: 1000.6 gives 1001 and 1000.5 gives 1000.
                    LSPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, 0.01, 0.05)

                    ' The ParentPerWin values are the typed texts in the chosen base and unit, not
                    ' the days values the analysis received.
                    LSPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    LSPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    LSPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.CLombGLSAnalysis
                    If Not CheckCommonParameters(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text) Then Exit Sub

                    Dim LSPeriodGLS As New Period_LombScargleGLS

                    LSPeriodGLS.SetParentObsWinForm(LObsWinForm)

                    LSPeriodGLS.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, 0.01, 0.05)

                    LSPeriodGLS.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    LSPeriodGLS.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    LSPeriodGLS.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cBGLSAnalysis
                    If Not CheckCommonParameters(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text) Then Exit Sub

                    Dim BGLSPeriod As New Period_BGLS

                    BGLSPeriod.SetParentObsWinForm(LObsWinForm)

                    BGLSPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, 0.01, 0.05)

                    BGLSPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    BGLSPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    BGLSPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cBloomfieldAnalysis
                    If Not CheckCommonParameters(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text) Then Exit Sub

                    Dim BloomfieldPeriodGLS As New Period_Bloomfield

                    BloomfieldPeriodGLS.SetParentObsWinForm(LObsWinForm)

                    BloomfieldPeriodGLS.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, 0.01, 0.05)

                    BloomfieldPeriodGLS.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    BloomfieldPeriodGLS.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    BloomfieldPeriodGLS.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cFourierDeemingAnalysis
                    If Not CheckCommonParameters(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text) Then Exit Sub

                    Dim DFTPeriodGLS As New Period_Deeming

                    DFTPeriodGLS.SetParentObsWinForm(LObsWinForm)

                    DFTPeriodGLS.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, 0.01, 0.05)

                    DFTPeriodGLS.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    DFTPeriodGLS.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    DFTPeriodGLS.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cDCDFTAnalysis
                    If Not CheckCommonParameters(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text) Then Exit Sub

                    Dim DeemingPeriodGLS As New Period_DCDFT

                    DeemingPeriodGLS.SetParentObsWinForm(LObsWinForm)

                    DeemingPeriodGLS.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, 0.01, 0.05)

                    DeemingPeriodGLS.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    DeemingPeriodGLS.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    DeemingPeriodGLS.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cCleanestAnalysis
                    If Not CheckCommonParameters(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text) Then Exit Sub

                    Dim CleanestPeriod As New Period_CLEANest

                    CleanestPeriod.SetParentObsWinForm(LObsWinForm)

                    CleanestPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, 0.01, 0.05)

                    CleanestPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    CleanestPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    CleanestPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                ' The EASolver step count text is hidden but still checked and passed, so it
                ' carries whatever value the box last held.
                Case Base.PMethod.cEASolverAnalysis
                    If Not CheckCommonParameters(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text) Then Exit Sub

                    Dim EASolverPeriod As New Period_EASolver

                    EASolverPeriod.SetParentObsWinForm(LObsWinForm)

                    EASolverPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, 0.01, 0.05)

                    EASolverPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    EASolverPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    EASolverPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cFALCAnalysis
                    ' CheckFALC needs all five texts. The harmonics count goes in as the seventh
                    ' argument, and the Decay_TB value replaces the 0.01 default.
                    If Not CheckFALC(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text, NbrHarmonics_TB.Text, Decay_TB.Text) Then Exit Sub

                    Dim FALCPeriod As New Period_FALC

                    FALCPeriod.SetParentObsWinForm(LObsWinForm)

                    FALCPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, CInt(NbrHarmonics_TB.Text), 0, 0, CDbl(Decay_TB.Text), 0.05)

                    FALCPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    FALCPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    FALCPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cWWZAnalysis
                    ' WWZ shares the five-text test of CheckFALC. Its time divisions take the
                    ' harmonics slot, and its decay constant takes the first double.
                    If Not CheckFALC(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text, TimeDivisions_TB.Text, Decay_TB.Text) Then Exit Sub

                    Dim WWZPeriod As New Period_WWZ

                    WWZPeriod.SetParentObsWinForm(LObsWinForm)

                    WWZPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, CInt(TimeDivisions_TB.Text), 0, 0, CDbl(Decay_TB.Text), 0.05)

                    WWZPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    WWZPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    WWZPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cANOVAAnalysis
                    ' CheckAnova tests four texts, and the harmonics count is the only extra
                    ' argument.
                    If Not CheckAnova(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text, NbrHarmonics_TB.Text) Then Exit Sub

                    Dim AnovaPeriod As New Period_Anova

                    AnovaPeriod.SetParentObsWinForm(LObsWinForm)

                    AnovaPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, CInt(NbrHarmonics_TB.Text), 0, 0, 0.01, 0.05)

                    AnovaPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    AnovaPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    AnovaPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cJurkewichAnalysis
                    If Not CheckCommonParameters(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text) Then Exit Sub

                    Dim JurkewichPeriod As New Period_Jurkewich

                    JurkewichPeriod.SetParentObsWinForm(LObsWinForm)

                    JurkewichPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, 0.01, 0.05)

                    JurkewichPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    JurkewichPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    JurkewichPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cDworetskyAnalysis
                    If Not CheckCommonParameters(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text) Then Exit Sub

                    Dim DworetskyPeriod As New Period_Dworetsky

                    DworetskyPeriod.SetParentObsWinForm(LObsWinForm)

                    DworetskyPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, 0.01, 0.05)

                    DworetskyPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    DworetskyPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    DworetskyPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cRensonAnalysis
                    ' The Renson value is read as a Double into the first double slot, not as an
                    ' integer count, though it lives in NbrHarmonics_TB.
                    If Not CheckAnova(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text, NbrHarmonics_TB.Text) Then Exit Sub

                    Dim RensonPeriod As New Period_Renson

                    RensonPeriod.SetParentObsWinForm(LObsWinForm)

                    RensonPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, CDbl(NbrHarmonics_TB.Text), 0.05)

                    RensonPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    RensonPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    RensonPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cPDMAnalysis
                    ' PDM, CE, AoV and AoV transit pass Nb and Nc in the eighth and ninth slots
                    ' and keep the 0.01 and 0.05 defaults.
                    If Not CheckFALC(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text, Nb_TB.Text, Nc_TB.Text) Then Exit Sub

                    Dim PDMPeriod As New Period_PDM

                    PDMPeriod.SetParentObsWinForm(LObsWinForm)

                    PDMPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, CInt(Nb_TB.Text), CInt(Nc_TB.Text), 0.01, 0.05)

                    PDMPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    PDMPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    PDMPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cCEAnalysis
                    If Not CheckFALC(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text, Nb_TB.Text, Nc_TB.Text) Then Exit Sub

                    Dim CEPeriod As New Period_ConditionalEntropy

                    CEPeriod.SetParentObsWinForm(LObsWinForm)

                    CEPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, CInt(Nb_TB.Text), CInt(Nc_TB.Text), 0.01, 0.05)

                    CEPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    CEPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    CEPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cLaflerKinmanAnalysis
                    If Not CheckCommonParameters(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text) Then Exit Sub

                    Dim LaflerPeriod As New Period_LaflerKinman

                    LaflerPeriod.SetParentObsWinForm(LObsWinForm)

                    LaflerPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, 0.01, 0.05)

                    LaflerPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    LaflerPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    LaflerPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cAoVAnalysis
                    If Not CheckFALC(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text, Nb_TB.Text, Nc_TB.Text) Then Exit Sub

                    Dim AoVPeriod As New Period_AoV

                    AoVPeriod.SetParentObsWinForm(LObsWinForm)

                    AoVPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, CInt(Nb_TB.Text), CInt(Nc_TB.Text), 0.01, 0.05)

                    AoVPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    AoVPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    AoVPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cEEBLSAnalysis
                    ' EEBLS needs six texts. Nb goes in, the Nc slot stays 0, and MinFrac and
                    ' MaxFrac replace the two default doubles.
                    If Not CheckEEBLS(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text, MinFrac_TB.Text, MaxFrac_TB.Text, Nb_TB.Text) Then Exit Sub

                    Dim EEPeriod As New Period_EEBLS

                    EEPeriod.SetParentObsWinForm(LObsWinForm)

                    EEPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, CInt(Nb_TB.Text), 0, CDbl(MinFrac_TB.Text), CDbl(MaxFrac_TB.Text))

                    EEPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    EEPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    EEPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cAoVTrAnalysis
                    If Not CheckFALC(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text, Nb_TB.Text, Nc_TB.Text) Then Exit Sub

                    Dim AoVTrPeriod As New Period_AoVTransit

                    AoVTrPeriod.SetParentObsWinForm(LObsWinForm)

                    AoVTrPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, CInt(Nb_TB.Text), CInt(Nc_TB.Text), 0.01, 0.05)

                    AoVTrPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    AoVTrPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    AoVTrPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cModifiedRayleighAnalysis
                    ' Modified Rayleigh is checked like ANOVA, but passes its NbrHarmonics_TB
                    ' value as a Double in the first double slot.
                    If Not CheckAnova(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text, NbrHarmonics_TB.Text) Then Exit Sub

                    Dim RayleighPeriod As New Period_ModifiedRayleigh

                    RayleighPeriod.SetParentObsWinForm(LObsWinForm)

                    RayleighPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, CDbl(NbrHarmonics_TB.Text), 0.05)

                    RayleighPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    RayleighPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    RayleighPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)

                    ' Only this method runs DetectSignals after the scan, with the arguments 0.005
                    ' and 2.
                    RayleighPeriod.DetectSignals(0.005, 2)
                Case Base.PMethod.cModifiedZAnalysis
                    ' Modified Z runs without an input check and reads Nb_TB and Nc_TB as they
                    ' stand. Empty or non-numeric text makes CInt throw, and the Catch ends the
                    ' run.
                    Dim ZPeriod As New Period_ModifiedZ

                    ZPeriod.SetParentObsWinForm(LObsWinForm)

                    ZPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, CInt(Nb_TB.Text), CInt(Nc_TB.Text), 0.01, 0.05)

                    ZPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    ZPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    ZPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
                Case Base.PMethod.cSpectralWindowAnalysis
                    If Not CheckCommonParameters(RangeStart_TB.Text, RangeEnd_TB.Text, RangeResolution_TB.Text) Then Exit Sub

                    Dim SWPeriod As New Period_SpectralWindow

                    SWPeriod.SetParentObsWinForm(LObsWinForm)

                    SWPeriod.PeriodLomb(PerMethod, RangeStart_DaysTime, RangeEnd_DaysTime, CInt(CDbl(RangeResolution_TB.Text)), ProcBase, ProcUnit, 0, 0, 0, 0.01, 0.05)

                    SWPeriod.ParentPerWin.PeriodStartValue = CDbl(RangeStart_TB.Text)
                    SWPeriod.ParentPerWin.PeriodEndValue = CDbl(RangeEnd_TB.Text)
                    SWPeriod.ParentPerWin.PeriodResolutionValue = CDbl(RangeResolution_TB.Text)
            End Select
        Catch ex As Exception
            ' Failures end here without a message.
        Finally
            ' Finally also runs when a check fails and Exit Sub leaves the Try, so the wait cursor
            ' is switched off on every exit path.
            Base.set_wait_cursor(False)
        End Try
    End Sub

    ' ****************************************************************************************************

    ' Some checks on user input
    ' ****************************************************************************************************
    Private Function CheckCommonParameters(a As String, b As String, e As String) As Boolean
        ' Tests only that start, end and resolution are not empty. Their numeric form is left to
        ' the LostFocus handlers, which replace bad range and resolution text with Pmin, Pmax or
        ' Resmin.
        If a.Length = 0 OrElse b.Length = 0 OrElse e.Length = 0 Then
            MsgBox("Please fill all parameters with valid values.", MsgBoxStyle.Exclamation, "Value In Doubt")
            Return False
        End If
        Return True
    End Function
    Private Function CheckAnova(a As String, b As String, e As String, f As String) As Boolean
        ' Adds one method parameter to the common test; used for ANOVA, Renson and modified
        ' Rayleigh.
        If a.Length = 0 OrElse b.Length = 0 OrElse e.Length = 0 OrElse f.Length = 0 Then
            MsgBox("Please fill all parameters with valid values.", MsgBoxStyle.Exclamation, "Value In Doubt")
            Return False
        End If
        Return True
    End Function
    Private Function CheckFALC(a As String, b As String, e As String, f As String, i As String) As Boolean
        ' Five-text test shared by FALC, WWZ, PDM, CE, AoV and AoV transit.
        If a.Length = 0 OrElse b.Length = 0 OrElse e.Length = 0 OrElse f.Length = 0 OrElse i.Length = 0 Then
            MsgBox("Please fill all parameters with valid values.", MsgBoxStyle.Exclamation, "Value In Doubt")
            Return False
        End If
        Return True
    End Function
    Private Function CheckEEBLS(a As String, b As String, e As String, f As String, i As String, o As String) As Boolean
        ' Six-text test used only by EEBLS: range, resolution, the two fractions and Nb.
        If a.Length = 0 OrElse b.Length = 0 OrElse e.Length = 0 OrElse f.Length = 0 OrElse i.Length = 0 OrElse o.Length = 0 Then
            MsgBox("Please fill all parameters with valid values.", MsgBoxStyle.Exclamation, "Value In Doubt")
            Return False
        End If
        Return True
    End Function
    ' ****************************************************************************************************

    ' Changes MUST be updated here
    ' ****************************************************************************************************
    Private Sub CheckBaseDaysUnitFreqOption(ByRef Period0 As Double, ByRef Period1 As Double)
        ' Fills the range texts in hours from the days range, for the Hours base with the Time
        ' unit. It is reached from BaseHours_RB with Time checked and from UnitTime_RB with Hours
        ' checked. The LostFocus handlers divide by 24 to go back.
        Period0 = Base.DaysToHours(RangeStart_DaysTime)
        Period1 = Base.DaysToHours(RangeEnd_DaysTime)
    End Sub
    Private Sub CheckBaseNothingUnitFreqOption(ByRef Period0 As Double, ByRef Period1 As Double)
        ' Fills the texts with frequencies for the Days base. The start text comes from the end
        ' days and the end text from the start days, because a longer period is a lower frequency.
        Period0 = Base.TimeToFrequency(RangeEnd_DaysTime)
        Period1 = Base.TimeToFrequency(RangeStart_DaysTime)
    End Sub
    ''' <summary>
    ''' Used for the Hours base with the Frequency unit. The LostFocus handlers turn a frequency
    ''' back into days with 1/(f × 24), so the ends swap as in the Days case, and a period of 0.5
    ''' days corresponds to 1/12 ≈ 0.0833 cycles per hour.
    ''' </summary>
    Private Sub CheckUnitFreqOption(ByRef Period0 As Double, ByRef Period1 As Double)
        Period0 = Base.DaysToHourFrequency(RangeEnd_DaysTime)
        Period1 = Base.DaysToHourFrequency(RangeStart_DaysTime)
    End Sub
    ' ****************************************************************************************************

    ' Reset Method to a not selected state
    ' ****************************************************************************************************
    Private Sub ResetMethodsSelector()
        ' Hides the boxes of the ten methods that have parameters and shows the step count again.
        ' Each call also writes that method's values into the shared boxes, and the last writer
        ' wins. In the new-analysis mode, Nb_TB ends with the EEBLS count, Nc_TB with the AoV
        ' transit one, NbrHarmonics_TB with the Rayleigh harmonic and Decay_TB with the FALC
        ' value. The selected method's grid update must therefore come after. Callers raise the
        ' guard first.
        UpdateMethodParamGrid(Base.PMethod.cPDMAnalysis, False)
        UpdateMethodParamGrid(Base.PMethod.cCEAnalysis, False)
        UpdateMethodParamGrid(Base.PMethod.cANOVAAnalysis, False)
        UpdateMethodParamGrid(Base.PMethod.cRensonAnalysis, False)
        UpdateMethodParamGrid(Base.PMethod.cAoVAnalysis, False)
        UpdateMethodParamGrid(Base.PMethod.cAoVTrAnalysis, False)
        UpdateMethodParamGrid(Base.PMethod.cEEBLSAnalysis, False)
        UpdateMethodParamGrid(Base.PMethod.cWWZAnalysis, False)
        UpdateMethodParamGrid(Base.PMethod.cFALCAnalysis, False)
        UpdateMethodParamGrid(Base.PMethod.cModifiedRayleighAnalysis, False)
        RangeResolution_TB.Visible = True
        RangeResolution_Lbl.Visible = True
        ' Lets queued window messages, repaints among them, run before the caller goes on.
        Application.DoEvents()
    End Sub
    ' ****************************************************************************************************

    ' Change Params Grid (according to method selected)
    ' ****************************************************************************************************
    Private Sub UpdateMethodParamGrid(PerMethod As Base.PMethod, b As Boolean)
        ' Picks the source of the values by mode: PerWin when ApliedParam is True, the shared
        ' settings otherwise. The layout work is the same in both.
        If ApliedParam Then
            UpdateMethodParamGridApliedMethods(PerMethod, b)
        Else
            UpdateMethodParamGridNoAppliedMethods(PerMethod, b)
        End If
    End Sub
    Private Sub UpdateMethodParamGridNoAppliedMethods(PerMethod As Base.PMethod, b As Boolean)
        Try
            ' The Nb label and box go back to Nc's row on each call, because the EEBLS case moves
            ' them to its own top row.
            Nb_Lbl.Top = Nc_Lbl.Top
            Nb_Lbl.Left = Base.ScaleX(21)
            Nb_TB.Left = Base.ScaleX(45)
            Nb_TB.Top = Nc_TB.Top
            Select Case PerMethod
                Case Base.PMethod.cPDMAnalysis, Base.PMethod.cCEAnalysis
                    ' The flag b shows or hides the method's controls, but the stored values are
                    ' written into the boxes in both cases.
                    Nb_Lbl.Visible = b
                    Nc_Lbl.Visible = b
                    Nb_TB.Visible = b
                    Nc_TB.Visible = b

                    Nb_TB.Text = Belreno.PM.PeriodMethodForm.Nb
                    Nc_TB.Text = Belreno.PM.PeriodMethodForm.Nc
                Case Base.PMethod.cANOVAAnalysis
                    NbrHarmonics_Lbl.Visible = b
                    NbrHarmonics_TB.Visible = b

                    NbrHarmonics_TB.Text = Belreno.PM.PeriodMethodForm.NbrHarmonics
                Case Base.PMethod.cModifiedRayleighAnalysis
                    NbrHarmonics_Lbl.Visible = b
                    NbrHarmonics_TB.Visible = b

                    NbrHarmonics_TB.Text = Belreno.PM.PeriodMethodForm.RayleighHarmonic
                Case Base.PMethod.cRensonAnalysis
                    ' Renson borrows ObsMagError_Lbl as its label and NbrHarmonics_TB for its
                    ' value. The label sits at a scaled left of 10 and top of 25, and the box at a
                    ' left of 130, 4 scaled units above the label.
                    ObsMagError_Lbl.Visible = b
                    NbrHarmonics_TB.Visible = b
                    ObsMagError_Lbl.Text = "Observational Mag Error:"

                    NbrHarmonics_TB.Text = Belreno.PM.PeriodMethodForm.RensonDm
                    ObsMagError_Lbl.Left = Base.ScaleX(10)
                    ObsMagError_Lbl.Top = Base.ScaleY(25)
                    NbrHarmonics_TB.Left = Base.ScaleX(130)
                    NbrHarmonics_TB.Top = (ObsMagError_Lbl.Top - Base.ScaleY(4))
                Case Base.PMethod.cAoVAnalysis
                    Nb_Lbl.Visible = b
                    Nc_Lbl.Visible = b
                    Nb_TB.Visible = b
                    Nc_TB.Visible = b

                    Nb_TB.Text = Belreno.PM.PeriodMethodForm.AoVNb
                    Nc_TB.Text = Belreno.PM.PeriodMethodForm.AoVNc
                Case Base.PMethod.cAoVTrAnalysis
                    Nb_Lbl.Visible = b
                    Nc_Lbl.Visible = b
                    Nb_TB.Visible = b
                    Nc_TB.Visible = b

                    Nb_TB.Text = Belreno.PM.PeriodMethodForm.AoVTrNb
                    Nc_TB.Text = Belreno.PM.PeriodMethodForm.AoVTrNc
                Case Base.PMethod.cEEBLSAnalysis
                    ' EEBLS lays out three rows at the left: Nb at a scaled top of 16, MinFrac 19
                    ' below it and MaxFrac 16 below that. With unscaled values the labels sit at
                    ' 16, 35 and 51, and the boxes are raised above their labels by 2, 8 and 3.
                    Nb_Lbl.Visible = b
                    MinFrac_Lbl.Visible = b
                    MaxFrac_Lbl.Visible = b

                    Nb_Lbl.Left = Base.ScaleX(16)
                    MinFrac_Lbl.Left = Nb_Lbl.Left
                    MaxFrac_Lbl.Left = Nb_Lbl.Left
                    Nb_Lbl.Top = Base.ScaleY(16)
                    MinFrac_Lbl.Top = (Nb_Lbl.Top + Base.ScaleY(19))
                    MaxFrac_Lbl.Top = (MinFrac_Lbl.Top + Base.ScaleY(16))

                    Nb_TB.Left = Base.ScaleX(40)
                    Nb_TB.Top = (Nb_Lbl.Top - Base.ScaleY(2))
                    Nb_TB.Width = Base.ScaleX(40)
                    MinFrac_TB.Left = Base.ScaleX(130)
                    MinFrac_TB.Top = (MinFrac_Lbl.Top - Base.ScaleY(8))
                    MinFrac_TB.Width = Base.ScaleY(30)
                    MaxFrac_TB.Left = Base.ScaleX(130)
                    MaxFrac_TB.Top = (MaxFrac_Lbl.Top - Base.ScaleY(3))
                    MaxFrac_TB.Width = MinFrac_TB.Width

                    Nb_TB.Visible = b
                    MinFrac_TB.Visible = b
                    MaxFrac_TB.Visible = b

                    Nb_TB.Text = Belreno.PM.PeriodMethodForm.EEBLSNb
                    MinFrac_TB.Text = Belreno.PM.PeriodMethodForm.MinFrac
                    MaxFrac_TB.Text = Belreno.PM.PeriodMethodForm.MaxFrac
                Case Base.PMethod.cWWZAnalysis
                    ' WWZ puts the decay constant row at a scaled top of 20 and the time divisions
                    ' row at 44. Both boxes sit at a left of 108, 4 units above their labels.
                    Decay_Lbl.Visible = b
                    TimeDivisions_Lbl.Visible = b
                    Decay_TB.Visible = b
                    TimeDivisions_TB.Visible = b

                    Decay_Lbl.Left = Base.ScaleX(16)
                    TimeDivisions_Lbl.Left = Decay_Lbl.Left
                    Decay_Lbl.Top = Base.ScaleY(20)
                    TimeDivisions_Lbl.Top = Base.ScaleY(44)

                    Decay_TB.Left = Base.ScaleX(108)
                    TimeDivisions_TB.Left = Decay_TB.Left
                    Decay_TB.Top = (Decay_Lbl.Top - Base.ScaleY(4))
                    TimeDivisions_TB.Top = (TimeDivisions_Lbl.Top - Base.ScaleY(4))

                    Decay_TB.Text = Belreno.PM.PeriodMethodForm.DecayConstant
                    TimeDivisions_TB.Text = Belreno.PM.PeriodMethodForm.TimeDivisions
                Case Base.PMethod.cFALCAnalysis
                    ' FALC shows its harmonics count in NbrHarmonics_TB and its second value in
                    ' Decay_TB, under ObsMagError_Lbl relabelled as a decay constant. Both boxes
                    ' share one left edge, with the rows at scaled tops of 20 and 45.
                    NbrHarmonics_Lbl.Visible = b
                    NbrHarmonics_TB.Visible = b

                    NbrHarmonics_TB.Text = Belreno.PM.PeriodMethodForm.FALCNbrHarmonics
                    NbrHarmonics_Lbl.Left = Base.ScaleX(16)
                    NbrHarmonics_Lbl.Top = Base.ScaleY(20)
                    NbrHarmonics_Lbl.Text = "Number of Harmonics"
                    NbrHarmonics_TB.Left = Base.ScaleX(110)
                    NbrHarmonics_TB.Top = (NbrHarmonics_Lbl.Top - Base.ScaleY(4))

                    ObsMagError_Lbl.Visible = b
                    Decay_TB.Visible = b

                    Decay_TB.Text = Belreno.PM.PeriodMethodForm.FALCObsMagError
                    ObsMagError_Lbl.Text = "Decay Constant:"
                    ObsMagError_Lbl.Left = Base.ScaleX(16)
                    ObsMagError_Lbl.Top = Base.ScaleY(45)
                    Decay_TB.Left = NbrHarmonics_TB.Left
                    Decay_TB.Top = (ObsMagError_Lbl.Top - Base.ScaleY(4))
                ' These methods have no boxes. They, and any method not listed, only reach the
                ' group visibility below.
                Case Base.PMethod.cCleanestAnalysis
                Case Base.PMethod.cLaflerKinmanAnalysis
                Case Base.PMethod.cEASolverAnalysis
                Case Base.PMethod.CLombGLSAnalysis
                Case Base.PMethod.cModifiedZAnalysis
                Case Base.PMethod.cBGLSAnalysis
            End Select
            ' The whole parameters group follows b for every method, so the reset leaves it hidden
            ' until a method with parameters shows it again.
            Parameters_GB.Visible = b
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same layout as the new-analysis routine, with the values taken from PerWin. AoV and
    ''' AoV transit both read TrNb and TrNc, Renson and FALC both read dm, and the Renson label here
    ''' names a harmonic count.
    ''' </summary>
    Private Sub UpdateMethodParamGridApliedMethods(PerMethod As Base.PMethod, b As Boolean)
        Try
            Nb_Lbl.Top = Nc_Lbl.Top
            Nb_Lbl.Left = Base.ScaleX(21)
            Nb_TB.Left = Base.ScaleX(45)
            Nb_TB.Top = Nc_TB.Top
            Select Case PerMethod
                Case Base.PMethod.cPDMAnalysis, Base.PMethod.cCEAnalysis
                    Nb_Lbl.Visible = b
                    Nc_Lbl.Visible = b
                    Nb_TB.Visible = b
                    Nc_TB.Visible = b

                    Nb_TB.Text = CStr(PerWin.Nb)
                    Nc_TB.Text = CStr(PerWin.Nc)
                Case Base.PMethod.cANOVAAnalysis
                    NbrHarmonics_Lbl.Visible = b
                    NbrHarmonics_TB.Visible = b

                    NbrHarmonics_TB.Text = CStr(PerWin.Nh)
                Case Base.PMethod.cModifiedRayleighAnalysis
                    NbrHarmonics_Lbl.Visible = b
                    NbrHarmonics_TB.Visible = b

                    NbrHarmonics_TB.Text = CStr(PerWin.RayleighHarmonic)
                Case Base.PMethod.cRensonAnalysis
                    ObsMagError_Lbl.Visible = b
                    NbrHarmonics_TB.Visible = b
                    ObsMagError_Lbl.Text = "Number of harmonic:"

                    NbrHarmonics_TB.Text = CStr(PerWin.dm)
                    ObsMagError_Lbl.Left = Base.ScaleX(10)
                    ObsMagError_Lbl.Top = Base.ScaleY(25)
                    NbrHarmonics_TB.Left = Base.ScaleX(130)
                    NbrHarmonics_TB.Top = (ObsMagError_Lbl.Top - Base.ScaleY(4))
                Case Base.PMethod.cAoVAnalysis
                    Nb_Lbl.Visible = b
                    Nc_Lbl.Visible = b
                    Nb_TB.Visible = b
                    Nc_TB.Visible = b

                    Nb_TB.Text = CStr(PerWin.TrNb)
                    Nc_TB.Text = CStr(PerWin.TrNc)
                Case Base.PMethod.cAoVTrAnalysis
                    Nb_Lbl.Visible = b
                    Nc_Lbl.Visible = b
                    Nb_TB.Visible = b
                    Nc_TB.Visible = b

                    Nb_TB.Text = CStr(PerWin.TrNb)
                    Nc_TB.Text = CStr(PerWin.TrNc)
                Case Base.PMethod.cEEBLSAnalysis
                    Nb_Lbl.Visible = b
                    MinFrac_Lbl.Visible = b
                    MaxFrac_Lbl.Visible = b

                    Nb_Lbl.Left = Base.ScaleX(16)
                    MinFrac_Lbl.Left = Nb_Lbl.Left
                    MaxFrac_Lbl.Left = Nb_Lbl.Left
                    Nb_Lbl.Top = Base.ScaleY(16)
                    MinFrac_Lbl.Top = (Nb_Lbl.Top + Base.ScaleY(19))
                    MaxFrac_Lbl.Top = (MinFrac_Lbl.Top + Base.ScaleY(16))

                    Nb_TB.Left = Base.ScaleX(40)
                    Nb_TB.Top = (Nb_Lbl.Top - Base.ScaleY(2))
                    Nb_TB.Width = Base.ScaleX(40)
                    MinFrac_TB.Left = Base.ScaleX(130)
                    MinFrac_TB.Top = (MinFrac_Lbl.Top - Base.ScaleY(8))
                    MinFrac_TB.Width = Base.ScaleY(30)
                    MaxFrac_TB.Left = Base.ScaleX(130)
                    MaxFrac_TB.Top = (MaxFrac_Lbl.Top - Base.ScaleY(3))
                    MaxFrac_TB.Width = MinFrac_TB.Width

                    Nb_TB.Visible = b
                    MinFrac_TB.Visible = b
                    MaxFrac_TB.Visible = b

                    Nb_TB.Text = CStr(PerWin.Nb)
                    MinFrac_TB.Text = CStr(PerWin.MinFrac)
                    MaxFrac_TB.Text = CStr(PerWin.MaxFrac)
                Case Base.PMethod.cWWZAnalysis
                    Decay_Lbl.Visible = b
                    TimeDivisions_Lbl.Visible = b
                    Decay_TB.Visible = b
                    TimeDivisions_TB.Visible = b

                    Decay_Lbl.Left = Base.ScaleX(16)
                    TimeDivisions_Lbl.Left = Decay_Lbl.Left
                    Decay_Lbl.Top = Base.ScaleY(20)
                    TimeDivisions_Lbl.Top = Base.ScaleY(44)

                    Decay_TB.Left = Base.ScaleX(108)
                    TimeDivisions_TB.Left = Decay_TB.Left
                    Decay_TB.Top = (Decay_Lbl.Top - Base.ScaleY(4))
                    TimeDivisions_TB.Top = (TimeDivisions_Lbl.Top - Base.ScaleY(4))

                    Decay_TB.Text = CStr(PerWin.DecayConstant)
                    TimeDivisions_TB.Text = CStr(PerWin.TimeDivisions)
                Case Base.PMethod.cFALCAnalysis
                    NbrHarmonics_Lbl.Visible = b
                    NbrHarmonics_TB.Visible = b

                    NbrHarmonics_TB.Text = CStr(PerWin.Nh)
                    NbrHarmonics_Lbl.Left = Base.ScaleX(16)
                    NbrHarmonics_Lbl.Top = Base.ScaleY(20)
                    NbrHarmonics_Lbl.Text = "Number of Harmonics"
                    NbrHarmonics_TB.Left = Base.ScaleX(110)
                    NbrHarmonics_TB.Top = (NbrHarmonics_Lbl.Top - Base.ScaleY(4))

                    ObsMagError_Lbl.Visible = b
                    Decay_TB.Visible = b

                    Decay_TB.Text = CStr(PerWin.dm)
                    ObsMagError_Lbl.Text = "Decay Constant:"
                    ObsMagError_Lbl.Left = Base.ScaleX(16)
                    ObsMagError_Lbl.Top = Base.ScaleY(45)
                    Decay_TB.Left = NbrHarmonics_TB.Left
                    Decay_TB.Top = (ObsMagError_Lbl.Top - Base.ScaleY(4))
                Case Base.PMethod.cCleanestAnalysis
                Case Base.PMethod.cLaflerKinmanAnalysis
                Case Base.PMethod.cEASolverAnalysis
                Case Base.PMethod.CLombGLSAnalysis
                Case Base.PMethod.cModifiedZAnalysis
                Case Base.PMethod.cBGLSAnalysis
            End Select
            Parameters_GB.Visible = b
        Catch ex As Exception
        End Try
    End Sub
    ' ****************************************************************************************************

    ' Handle user response on period method selection
    ' ****************************************************************************************************
    Private Sub ResetMethodSelectionTo0()
        ' Unchecks all 22 method buttons one by one, so the button a handler sets next is the only
        ' one checked. Callers raise the guard first, so these changes do not re-enter the
        ' handlers.
        LombScargle_RB.Checked = False
        LombScargleGLS_RB.Checked = False
        Bloomfield_RB.Checked = False
        DFT_RB.Checked = False
        DCDFT_RB.Checked = False
        Cleanest_RB.Checked = False
        FALC_RB.Checked = False
        Anova_RB.Checked = False
        Jurkewich_RB.Checked = False
        Dworetsky_RB.Checked = False
        Renson_RB.Checked = False
        PDM_RB.Checked = False
        WWZ_RB.Checked = False
        Lafler_RB.Checked = False
        PBAOV_RB.Checked = False
        EEBLS_RB.Checked = False
        BGLS_RB.Checked = False
        AOVTransit_RB.Checked = False
        SpectralWindow_RB.Checked = False
        ModR_RB.Checked = False
        EASolver_RB.Checked = False
        CE_RB.Checked = False
    End Sub
    ''' <summary>
    ''' Each method handler follows the same steps: it ignores code-made changes and the uncheck
    ''' event, raises the guard, clears every button and checks its own again. It then stores its
    ''' selector constant, hides all parameters and shows its own grid if it has one.
    ''' </summary>
    Private Sub LombScargle_RB_CheckedChanged(sender As Object, e As EventArgs) Handles LombScargle_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If LombScargle_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            LombScargle_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = LombScargleStr
            ResetMethodsSelector()
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub LombScargleGLS_RB_CheckedChanged(sender As Object, e As EventArgs) Handles LombScargleGLS_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If LombScargleGLS_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            LombScargleGLS_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = LombScargleGLSStr
            ResetMethodsSelector()
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub BGLS_RB_CheckedChanged(sender As Object, e As EventArgs) Handles BGLS_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If BGLS_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            BGLS_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = BGLSStr
            ResetMethodsSelector()
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub EASolver_RB_CheckedChanged(sender As Object, e As EventArgs) Handles EASolver_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        ' EASolver hides the step count after the reset has shown it.
        If EASolver_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            EASolver_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = EASolverStr
            ResetMethodsSelector()
            RangeResolution_TB.Visible = False
            RangeResolution_Lbl.Visible = False
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub Bloomfield_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Bloomfield_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If Bloomfield_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            Bloomfield_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = BloomfiedStr
            ResetMethodsSelector()
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub DFT_RB_CheckedChanged(sender As Object, e As EventArgs) Handles DFT_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If DFT_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            DFT_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = FourierDeemingStr
            ResetMethodsSelector()
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub DCDFT_RB_CheckedChanged(sender As Object, e As EventArgs) Handles DCDFT_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If DCDFT_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            DCDFT_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = DCDFTStr
            ResetMethodsSelector()
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub Cleanest_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Cleanest_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If Cleanest_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            Cleanest_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = CleanestStr
            ResetMethodsSelector()
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub FALC_RB_CheckedChanged(sender As Object, e As EventArgs) Handles FALC_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If FALC_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            FALC_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = FalseAlarmStr
            ResetMethodsSelector()
            ' The grid is shown after the reset, so the FALC values replace what the reset left in
            ' the shared boxes.
            UpdateMethodParamGrid(Base.PMethod.cFALCAnalysis, True)
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub Anova_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Anova_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If Anova_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            Anova_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = ANOVAstr
            ResetMethodsSelector()
            UpdateMethodParamGrid(Base.PMethod.cANOVAAnalysis, True)
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub Jurkewich_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Jurkewich_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If Jurkewich_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            Jurkewich_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = JurkewichStr
            ResetMethodsSelector()
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub Dworetsky_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Dworetsky_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If Dworetsky_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            Dworetsky_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = DworetskyStr
            ResetMethodsSelector()
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub Renson_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Renson_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If Renson_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            Renson_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = RensonStr
            ResetMethodsSelector()
            UpdateMethodParamGrid(Base.PMethod.cRensonAnalysis, True)
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub PDM_RB_CheckedChanged(sender As Object, e As EventArgs) Handles PDM_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If PDM_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            PDM_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = PDMStr
            ResetMethodsSelector()
            UpdateMethodParamGrid(Base.PMethod.cPDMAnalysis, True)
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub CE_RB_CheckedChanged(sender As Object, e As EventArgs) Handles CE_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If CE_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            CE_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = CEStr
            ResetMethodsSelector()
            UpdateMethodParamGrid(Base.PMethod.cCEAnalysis, True)
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub ModR_RB_CheckedChanged(sender As Object, e As EventArgs) Handles ModR_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If ModR_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            ModR_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = ModifiedRayleighStr
            ResetMethodsSelector()
            UpdateMethodParamGrid(Base.PMethod.cModifiedRayleighAnalysis, True)
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub WWZ_RB_CheckedChanged(sender As Object, e As EventArgs) Handles WWZ_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If WWZ_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            WWZ_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = WWZAnalysisStr
            ResetMethodsSelector()
            UpdateMethodParamGrid(Base.PMethod.cWWZAnalysis, True)
            ' Called with the guard raised; CheckWWZBaseUnit lowers the guard itself while it
            ' switches base and unit.
            CheckWWZBaseUnit()
            ProgrammaticChangeInControl = False
        End If
    End Sub
    ''' <summary>
    ''' Forces Days and Time when WWZ is chosen. The guard is dropped for the PerformClick calls, so
    ''' the BaseDays_RB and UnitTime_RB handlers run and rewrite the range texts and stored
    ''' selectors; the caller's guard value is then restored. The BaseHours_RB and UnitFreq_RB
    ''' handlers also call it, so choosing Hours under WWZ converts the texts to hours and then
    ''' straight back to days.
    ''' </summary>
    Private Sub CheckWWZBaseUnit()
        If Not WWZ_RB.Checked Then Exit Sub
        If BaseHours_RB.Checked OrElse UnitFreq_RB.Checked Then
            Dim bool As Boolean = ProgrammaticChangeInControl
            ProgrammaticChangeInControl = False
            MsgBox("WWZ method allows only Base Days and unit Time, changing these options automatically.", MsgBoxStyle.Exclamation, "Base or Unit selected incorrectly for this method")
            If BaseHours_RB.Checked Then BaseDays_RB.PerformClick()
            If UnitFreq_RB.Checked Then UnitTime_RB.PerformClick()
            ProgrammaticChangeInControl = bool
        End If
    End Sub
    Private Sub Lafler_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Lafler_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If Lafler_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            Lafler_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = LaflerKinmanStr
            ResetMethodsSelector()
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub PBAOV_RB_CheckedChanged(sender As Object, e As EventArgs) Handles PBAOV_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If PBAOV_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            PBAOV_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = AVoMethodStr
            ResetMethodsSelector()
            UpdateMethodParamGrid(Base.PMethod.cAoVAnalysis, True)
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub EEBLS_RB_CheckedChanged(sender As Object, e As EventArgs) Handles EEBLS_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If EEBLS_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            EEBLS_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = EEBLSStr
            ResetMethodsSelector()
            UpdateMethodParamGrid(Base.PMethod.cEEBLSAnalysis, True)
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub AOVTransit_RB_CheckedChanged(sender As Object, e As EventArgs) Handles AOVTransit_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If AOVTransit_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            AOVTransit_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = AoVTrStr
            ResetMethodsSelector()
            UpdateMethodParamGrid(Base.PMethod.cAoVTrAnalysis, True)
            ProgrammaticChangeInControl = False
        End If
    End Sub
    Private Sub SpectralWindow_RB_CheckedChanged(sender As Object, e As EventArgs) Handles SpectralWindow_RB.CheckedChanged
        If ProgrammaticChangeInControl Then Exit Sub

        If SpectralWindow_RB.Checked Then
            ProgrammaticChangeInControl = True
            ResetMethodSelectionTo0()
            SpectralWindow_RB.Checked = True
            Belreno.PM.PeriodMethodForm.MethodSelectorRB = SpectralWindowStr
            ResetMethodsSelector()
            ProgrammaticChangeInControl = False
        End If
    End Sub
    ' ****************************************************************************************************

    ' Handle user response on base and unit selection
    ' ****************************************************************************************************
    Private Sub BaseHours_RB_CheckedChanged(sender As Object, e As EventArgs) Handles BaseHours_RB.CheckedChanged
        ' Runs only for the button being checked. The days range stays unchanged; only the texts
        ' and stored selectors follow it. With Frequency checked the texts become cycles per hour,
        ' otherwise hours. Shown text is rounded to 6 decimals while the stored text keeps full
        ' precision, so 1/12 shows as 0.083333.
        Try
            If ProgrammaticChangeInControl Then Exit Sub

            Dim Period0 As Double, Period1 As Double

            If BaseHours_RB.Checked Then
                If UnitFreq_RB.Checked Then
                    CheckUnitFreqOption(Period0, Period1)
                Else
                    CheckBaseDaysUnitFreqOption(Period0, Period1)
                End If
                RangeStart_TB.Text = CStr(Math.Round(Period0, 6))
                RangeEnd_TB.Text = CStr(Math.Round(Period1, 6))
                Belreno.PM.PeriodMethodForm.RangeStartTB = CStr(Period0)
                Belreno.PM.PeriodMethodForm.RangeEndTB = CStr(Period1)
                Belreno.PM.PeriodMethodForm.BaseSelectorRB = BaseHoursStr
                CheckWWZBaseUnit()
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BaseDays_RB_CheckedChanged(sender As Object, e As EventArgs) Handles BaseDays_RB.CheckedChanged
        Try
            If ProgrammaticChangeInControl Then Exit Sub

            Dim Period0 As Double, Period1 As Double

            ' Back to Days: frequencies in cycles per day when Frequency is checked, otherwise the
            ' days values as they are. No WWZ check is needed here, since Days is the base WWZ
            ' requires.
            If BaseDays_RB.Checked Then
                If UnitFreq_RB.Checked Then
                    CheckBaseNothingUnitFreqOption(Period0, Period1)
                Else
                    Period0 = RangeStart_DaysTime
                    Period1 = RangeEnd_DaysTime
                End If
                RangeStart_TB.Text = CStr(Math.Round(Period0, 6))
                RangeEnd_TB.Text = CStr(Math.Round(Period1, 6))
                Belreno.PM.PeriodMethodForm.RangeStartTB = CStr(Period0)
                Belreno.PM.PeriodMethodForm.RangeEndTB = CStr(Period1)
                Belreno.PM.PeriodMethodForm.BaseSelectorRB = BaseDaysStr
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Converts the texts to frequency: cycles per hour under Hours, cycles per day under Days,
    ''' with start and end swapped in both.
    ''' </summary>
    Private Sub UnitFreq_RB_CheckedChanged(sender As Object, e As EventArgs) Handles UnitFreq_RB.CheckedChanged
        Try
            If ProgrammaticChangeInControl Then Exit Sub

            Dim Period0 As Double, Period1 As Double

            If UnitFreq_RB.Checked Then
                If BaseHours_RB.Checked Then
                    CheckUnitFreqOption(Period0, Period1)
                Else
                    CheckBaseNothingUnitFreqOption(Period0, Period1)
                End If
                ' Math.Round counts digits after the decimal point, so FrequencySignificantDigits
                ' sets decimal places. A value outside 0 to 15 throws, and the Catch leaves the
                ' texts as they were.
                RangeStart_TB.Text = CStr(Math.Round(Period0, Belreno.PM.MainLevel.FrequencySignificantDigits))
                RangeEnd_TB.Text = CStr(Math.Round(Period1, Belreno.PM.MainLevel.FrequencySignificantDigits))
                Belreno.PM.PeriodMethodForm.RangeStartTB = CStr(Period0)
                Belreno.PM.PeriodMethodForm.RangeEndTB = CStr(Period1)
                Belreno.PM.PeriodMethodForm.UnitSelectorRB = UnitFreqStr
                CheckWWZBaseUnit()
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub UnitTime_RB_CheckedChanged(sender As Object, e As EventArgs) Handles UnitTime_RB.CheckedChanged
        Try
            If ProgrammaticChangeInControl Then Exit Sub

            Dim Period0 As Double, Period1 As Double

            ' Back to Time: hours when Hours is checked, otherwise days, rounded to
            ' TimeSignificantDigits decimals.
            If UnitTime_RB.Checked Then
                If BaseHours_RB.Checked Then
                    CheckBaseDaysUnitFreqOption(Period0, Period1)
                Else
                    Period0 = RangeStart_DaysTime
                    Period1 = RangeEnd_DaysTime
                End If
                RangeStart_TB.Text = CStr(Math.Round(Period0, Belreno.PM.MainLevel.TimeSignificantDigits))
                RangeEnd_TB.Text = CStr(Math.Round(Period1, Belreno.PM.MainLevel.TimeSignificantDigits))
                Belreno.PM.PeriodMethodForm.RangeStartTB = CStr(Period0)
                Belreno.PM.PeriodMethodForm.RangeEndTB = CStr(Period1)
                Belreno.PM.PeriodMethodForm.UnitSelectorRB = UnitTimeStr
            End If
        Catch ex As Exception
        End Try
    End Sub
    ' ****************************************************************************************************

    ' Handle user response on parameter selection
    ' ****************************************************************************************************
    Private RangeStart_DaysTime As Double
    ''' <summary>
    ''' Checks the start text and recomputes the days range from it. Non-numeric or non-positive
    ''' text becomes Pmin. With the Time unit only the start changes; with the Frequency unit both
    ''' ends are recomputed from both texts, because the highest frequency sets the shortest period.
    ''' </summary>
    Private Sub RangeStart_TB_LostFocus(sender As Object, e As EventArgs) Handles RangeStart_TB.LostFocus
        Try
            If ProgrammaticChangeInControl Then Exit Sub

            If Not IsNumeric(RangeStart_TB.Text) OrElse CDbl(RangeStart_TB.Text) <= 0 Then RangeStart_TB.Text = Pmin

            If BaseDays_RB.Checked Then
                If UnitTime_RB.Checked Then
                    RangeStart_DaysTime = CDbl(RangeStart_TB.Text)
                Else
                    ' Example with the Days base and the Frequency unit: a start text of 0.1 and
                    ' an end text of 2 give RangeStart_DaysTime = 1/2 = 0.5 and RangeEnd_DaysTime
                    ' = 1/0.1 = 10.
                    RangeStart_DaysTime = 1 / CDbl(RangeEnd_TB.Text)
                    RangeEnd_DaysTime = 1 / CDbl(RangeStart_TB.Text)
                End If
            Else
                If UnitTime_RB.Checked Then
                    ' Hours become days by dividing by 24, so 12 hours is 0.5 days.
                    RangeStart_DaysTime = CDbl(RangeStart_TB.Text) / 24
                Else
                    ' An end text of 2 cycles per hour gives a start of 1/48 ≈ 0.0208 days, a
                    ' 30-minute period.
                    RangeStart_DaysTime = 1 / (CDbl(RangeEnd_TB.Text) * 24)
                    RangeEnd_DaysTime = 1 / (CDbl(RangeStart_TB.Text) * 24)
                End If
            End If

            ' Both days values are stored even with the Time unit, but only the start text, since
            ' this handler changed no other text.
            Belreno.PM.PeriodMethodForm.RangeStart_DaysTime = RangeStart_DaysTime
            Belreno.PM.PeriodMethodForm.RangeEnd_DaysTime = RangeEnd_DaysTime
            Belreno.PM.PeriodMethodForm.RangeStartTB = RangeStart_TB.Text
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' End of the searched range in days, paired with RangeStart_DaysTime. Both are what
    ''' OK_Btn_Click hands to the analyzers, whatever base and unit the texts show.
    ''' </summary>
    Private RangeEnd_DaysTime As Double
    Private Sub RangeEnd_TB_LostFocus(sender As Object, e As EventArgs) Handles RangeEnd_TB.LostFocus
        Try
            If ProgrammaticChangeInControl Then Exit Sub

            ' Mirrors the start handler, with Pmax for bad input; the frequency branches recompute
            ' both ends exactly as there.
            If Not IsNumeric(RangeEnd_TB.Text) OrElse CDbl(RangeEnd_TB.Text) <= 0 Then RangeEnd_TB.Text = Pmax

            If BaseDays_RB.Checked Then
                If UnitTime_RB.Checked Then
                    RangeEnd_DaysTime = CDbl(RangeEnd_TB.Text)
                Else
                    RangeStart_DaysTime = 1 / CDbl(RangeEnd_TB.Text)
                    RangeEnd_DaysTime = 1 / CDbl(RangeStart_TB.Text)
                End If
            Else
                If UnitTime_RB.Checked Then
                    RangeEnd_DaysTime = CDbl(RangeEnd_TB.Text) / 24
                Else
                    RangeStart_DaysTime = 1 / (CDbl(RangeEnd_TB.Text) * 24)
                    RangeEnd_DaysTime = 1 / (CDbl(RangeStart_TB.Text) * 24)
                End If
            End If

            Belreno.PM.PeriodMethodForm.RangeStart_DaysTime = RangeStart_DaysTime
            Belreno.PM.PeriodMethodForm.RangeEnd_DaysTime = RangeEnd_DaysTime
            Belreno.PM.PeriodMethodForm.RangeEndTB = RangeEnd_TB.Text
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RangeResolution_TB_LostFocus(sender As Object, e As EventArgs) Handles RangeResolution_TB.LostFocus
        If ProgrammaticChangeInControl Then Exit Sub

        ' Only non-numeric text is replaced, with Resmin. The value is stored as text and turned
        ' into an integer step count only in OK_Btn_Click.
        If Not IsNumeric(RangeResolution_TB.Text) Then RangeResolution_TB.Text = Resmin
        Belreno.PM.PeriodMethodForm.RangeResolutionTB = RangeResolution_TB.Text
    End Sub
    ''' <summary>
    ''' Checks and stores Nb on every keystroke, with a default per method: 5 for PDM, 20 for AoV
    ''' and AoV transit, 200 for EEBLS. Replacing the text raises this event again, and that nested
    ''' run stores the default. For any other method, CE included, the text is neither checked nor
    ''' stored.
    ''' </summary>
    Private Sub Nb_TB_TextChanged(sender As Object, e As EventArgs) Handles Nb_TB.TextChanged
        Try
            If ProgrammaticChangeInControl Then Exit Sub
            If Not ReloadPreviousVals Then Exit Sub

            Dim PerMeth As Base.PMethod = Base.GetPMethod(Belreno.PM.PeriodMethodForm.MethodSelectorRB)

            If PerMeth = Base.PMethod.cPDMAnalysis Then
                If Not Base.IsPositiveInteger(Nb_TB.Text) Then
                    Nb_TB.Text = 5
                End If
                Belreno.PM.PeriodMethodForm.Nb = Nb_TB.Text
            ElseIf PerMeth = Base.PMethod.cAoVAnalysis Then
                If Not Base.IsPositiveInteger(Nb_TB.Text) Then
                    Nb_TB.Text = 20
                End If
                Belreno.PM.PeriodMethodForm.AoVNb = Nb_TB.Text
            ElseIf PerMeth = Base.PMethod.cAoVTrAnalysis Then
                If Not Base.IsPositiveInteger(Nb_TB.Text) Then
                    Nb_TB.Text = 20
                End If
                Belreno.PM.PeriodMethodForm.AoVTrNb = Nb_TB.Text
            ElseIf PerMeth = Base.PMethod.cEEBLSAnalysis Then
                If Not Base.IsPositiveInteger(Nb_TB.Text) Then
                    Nb_TB.Text = 200
                End If
                Belreno.PM.PeriodMethodForm.EEBLSNb = Nb_TB.Text
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Nc_TB_TextChanged(sender As Object, e As EventArgs) Handles Nc_TB.TextChanged
        Try
            If ProgrammaticChangeInControl Then Exit Sub
            If Not ReloadPreviousVals Then Exit Sub
            ' The default of 2 applies before the method is known. The value is stored only for
            ' PDM, AoV and AoV transit.
            If Not Base.IsPositiveInteger(Nc_TB.Text) Then
                Nc_TB.Text = 2
            End If

            Dim PerMeth As Base.PMethod = Base.GetPMethod(Belreno.PM.PeriodMethodForm.MethodSelectorRB)

            If PerMeth = Base.PMethod.cPDMAnalysis Then
                Belreno.PM.PeriodMethodForm.Nc = Nc_TB.Text
            ElseIf PerMeth = Base.PMethod.cAoVAnalysis Then
                Belreno.PM.PeriodMethodForm.AoVNc = Nc_TB.Text
            ElseIf PerMeth = Base.PMethod.cAoVTrAnalysis Then
                Belreno.PM.PeriodMethodForm.AoVTrNc = Nc_TB.Text
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub NbrHarmonics_TB_TextChanged(sender As Object, e As EventArgs) Handles NbrHarmonics_TB.TextChanged
        Try
            If ProgrammaticChangeInControl Then Exit Sub
            If Not ReloadPreviousVals Then Exit Sub

            Dim PerMeth As Base.PMethod = Base.GetPMethod(Belreno.PM.PeriodMethodForm.MethodSelectorRB)

            ' Renson accepts any number, with a default of 0.01. FALC needs a positive integer,
            ' default 4. Every other method, ANOVA among them, needs a positive integer with a
            ' default of 2, stored as NbrHarmonics.
            If PerMeth = Base.PMethod.cRensonAnalysis Then
                If Not IsNumeric(NbrHarmonics_TB.Text) Then
                    NbrHarmonics_TB.Text = 0.01
                End If
                Belreno.PM.PeriodMethodForm.RensonDm = NbrHarmonics_TB.Text
            ElseIf PerMeth = Base.PMethod.cFALCAnalysis Then
                If Not Base.IsPositiveInteger(NbrHarmonics_TB.Text) Then
                    NbrHarmonics_TB.Text = 4
                End If
                Belreno.PM.PeriodMethodForm.FALCNbrHarmonics = NbrHarmonics_TB.Text
            Else
                If Not Base.IsPositiveInteger(NbrHarmonics_TB.Text) Then
                    NbrHarmonics_TB.Text = 2
                End If
                Belreno.PM.PeriodMethodForm.NbrHarmonics = NbrHarmonics_TB.Text
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub MinFrac_TB_TextChanged(sender As Object, e As EventArgs) Handles MinFrac_TB.TextChanged
        If ProgrammaticChangeInControl Then Exit Sub
        If Not ReloadPreviousVals Then Exit Sub
        ' Zero is accepted; negative or non-numeric text becomes 0.01.
        If Not IsNumeric(MinFrac_TB.Text) OrElse CDbl(MinFrac_TB.Text) < 0 Then
            MinFrac_TB.Text = 0.01
        End If
        Belreno.PM.PeriodMethodForm.MinFrac = MinFrac_TB.Text
    End Sub
    Private Sub MaxFrac_TB_TextChanged(sender As Object, e As EventArgs) Handles MaxFrac_TB.TextChanged
        If ProgrammaticChangeInControl Then Exit Sub
        If Not ReloadPreviousVals Then Exit Sub
        ' MaxFrac follows the same rule and the same 0.01 default as MinFrac.
        If Not IsNumeric(MaxFrac_TB.Text) OrElse CDbl(MaxFrac_TB.Text) < 0 Then
            MaxFrac_TB.Text = 0.01
        End If

        Belreno.PM.PeriodMethodForm.MaxFrac = MaxFrac_TB.Text
    End Sub
    Private Sub Decay_TB_LostFocus(sender As Object, e As EventArgs) Handles Decay_TB.LostFocus
        Try
            If ProgrammaticChangeInControl Then Exit Sub
            If Not ReloadPreviousVals Then Exit Sub

            Dim PerMeth As Base.PMethod = Base.GetPMethod(Belreno.PM.PeriodMethodForm.MethodSelectorRB)

            ' FALC accepts 0.0001 to 1, with 0.0001 as the default. Otherwise, as for WWZ, the
            ' range is 0.001 to 0.013 with 0.001 as the default, so 0.02 entered under WWZ becomes
            ' 0.001.
            If PerMeth = Base.PMethod.cFALCAnalysis Then
                If Not IsNumeric(Decay_TB.Text) OrElse CDbl(Decay_TB.Text) < 0.0001 OrElse CDbl(Decay_TB.Text) > 1 Then
                    Decay_TB.Text = 0.0001
                End If
                Belreno.PM.PeriodMethodForm.FALCObsMagError = Decay_TB.Text
            Else
                If Not IsNumeric(Decay_TB.Text) OrElse CDbl(Decay_TB.Text) < 0.001 OrElse CDbl(Decay_TB.Text) > 0.013 Then
                    Decay_TB.Text = 0.001
                End If
                Belreno.PM.PeriodMethodForm.DecayConstant = Decay_TB.Text
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TimeDivisions_TB_LostFocus(sender As Object, e As EventArgs) Handles TimeDivisions_TB.LostFocus
        If ProgrammaticChangeInControl Then Exit Sub
        If Not ReloadPreviousVals Then Exit Sub
        ' Time divisions must pass Base.IsInRange between 10 and 2000, else they become 50. CInt
        ' rounds first, with halves going to even, so 12.5 is tested as 12.
        If Not IsNumeric(TimeDivisions_TB.Text) OrElse Not Base.IsInRange(CInt(TimeDivisions_TB.Text), 10, 2000) Then
            TimeDivisions_TB.Text = 50
        End If
        Belreno.PM.PeriodMethodForm.TimeDivisions = TimeDivisions_TB.Text
    End Sub
    ' ****************************************************************************************************


    Private Sub RangeStart_TB_MouseDown(sender As Object, e As EventArgs) Handles RangeStart_TB.MouseDown
        BringToFront()
    End Sub
    Private Sub RangeEnd_TB_MouseDown(sender As Object, e As EventArgs) Handles RangeEnd_TB.MouseDown
        BringToFront()
    End Sub
    Private Sub RangeResolution_TB_MouseDown(sender As Object, e As EventArgs) Handles RangeResolution_TB.MouseDown
        BringToFront()
    End Sub
    Private Sub Nb_TB_MouseDown(sender As Object, e As EventArgs) Handles Nb_TB.MouseDown
        BringToFront()
    End Sub
    Private Sub Nc_TB_MouseDown(sender As Object, e As EventArgs) Handles Nc_TB.MouseDown
        BringToFront()
    End Sub
    Private Sub NbrHarmonics_TB_MouseDown(sender As Object, e As EventArgs) Handles NbrHarmonics_TB.MouseDown
        BringToFront()
    End Sub
    Private Sub MinFrac_TB_MouseDown(sender As Object, e As MouseEventArgs) Handles MinFrac_TB.MouseDown
        BringToFront()
    End Sub
    Private Sub MaxFrac_TB_MouseDown(sender As Object, e As MouseEventArgs) Handles MaxFrac_TB.MouseDown
        BringToFront()
    End Sub
    Private Sub Decay_TB_MouseDown(sender As Object, e As EventArgs) Handles Decay_TB.MouseDown
        BringToFront()
    End Sub
    Private Sub TimeDivisions_TB_MouseDown(sender As Object, e As EventArgs) Handles TimeDivisions_TB.MouseDown
        BringToFront()
    End Sub


    Private Sub GroupBox1_Click(sender As Object, e As EventArgs) Handles GroupBox1.Click
        BringToFront()
    End Sub

    Private Sub GroupBox2_Click(sender As Object, e As EventArgs) Handles GroupBox2.Click
        BringToFront()
    End Sub

    Private Sub GroupBox3_Click(sender As Object, e As EventArgs) Handles GroupBox3.Click
        BringToFront()
    End Sub

    Private Sub Parameters_GB_Click(sender As Object, e As EventArgs) Handles Parameters_GB.Click
        BringToFront()
    End Sub

    Private Sub Method_GB_Click(sender As Object, e As EventArgs) Handles Method_GB.Click
        BringToFront()
    End Sub

    Private Sub GroupBox6_Click(sender As Object, e As EventArgs) Handles GroupBox6.Click
        BringToFront()
    End Sub

    Private Sub GroupBox7_Click(sender As Object, e As EventArgs) Handles GroupBox7.Click
        BringToFront()
    End Sub
    ''' <summary>
    ''' The stored method selector holds Base.GetMethodStr of the method, its PMethod name.
    ''' </summary>
    Private Const LombScargleStr As String = NameOf(PMethod.cLombAnalysis)
    ''' <summary>
    ''' The radio handlers store these names as the selector, and Base.GetPMethod turns them back
    ''' into the enum in each dispatch. Modified Z has no constant here, and no handler selects it.
    ''' </summary>
    Private Const LombScargleGLSStr As String = NameOf(PMethod.CLombGLSAnalysis)
    Private Const BGLSStr As String = NameOf(PMethod.cBGLSAnalysis)
    Private Const EASolverStr As String = NameOf(PMethod.cEASolverAnalysis)
    Private Const BloomfiedStr As String = NameOf(PMethod.cBloomfieldAnalysis)
    Private Const FourierDeemingStr As String = NameOf(PMethod.cFourierDeemingAnalysis)
    Private Const DCDFTStr As String = NameOf(PMethod.cDCDFTAnalysis)
    Private Const CleanestStr As String = NameOf(PMethod.cCleanestAnalysis)
    Private Const FalseAlarmStr As String = NameOf(PMethod.cFALCAnalysis)
    Private Const ANOVAstr As String = NameOf(PMethod.cANOVAAnalysis)
    Private Const JurkewichStr As String = NameOf(PMethod.cJurkewichAnalysis)
    Private Const DworetskyStr As String = NameOf(PMethod.cDworetskyAnalysis)
    Private Const RensonStr As String = NameOf(PMethod.cRensonAnalysis)
    Private Const PDMStr As String = NameOf(PMethod.cPDMAnalysis)
    Private Const CEStr As String = NameOf(PMethod.cCEAnalysis)
    Private Const ModifiedRayleighStr As String = NameOf(PMethod.cModifiedRayleighAnalysis)
    Private Const WWZAnalysisStr As String = NameOf(PMethod.cWWZAnalysis)
    Private Const LaflerKinmanStr As String = NameOf(PMethod.cLaflerKinmanAnalysis)
    Private Const AVoMethodStr As String = NameOf(PMethod.cAoVAnalysis)
    Private Const EEBLSStr As String = NameOf(PMethod.cEEBLSAnalysis)
    Private Const AoVTrStr As String = NameOf(PMethod.cAoVTrAnalysis)
    Private Const SpectralWindowStr As String = NameOf(PMethod.cSpectralWindowAnalysis)
    ''' <summary>Title prefix while the dialog shows an analysis already applied.</summary>
    Private Const PerPMethodStr As String = "Period analysis of "
    ''' <summary>Range and step count put in place of an invalid entry.</summary>
    Private Const Pmin As String = "0.1"
    ''' <summary>
    ''' Pmax replaces a non-numeric or non-positive end; Resmin replaces only a non-numeric step
    ''' count.
    ''' </summary>
    Private Const Pmax As String = "100"
    Private Const Resmin As String = "1000"

    ''' <summary>
    ''' The dialog is already open and is asked for again from the light curve window: the method
    ''' selector comes back and the stored settings for a new analysis are shown.
    ''' </summary>
    Public Sub RefreshForm()
        ' ShowMethodSelector comes first, so the wide layout is back before the reload. The reload
        ' reuses the light curve window recorded by the last Actualize call.
        ShowMethodSelector()
        ActualizePeriodMethods_(LObsWinForm)
    End Sub

End Class
