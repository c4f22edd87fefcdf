''' <summary>
''' Lets the user flag every observation set in the owning observation window as
''' heliocentric-corrected, clear that flag on all of them, or apply a correction from a star's RA
''' and Dec. StartHelioCorrectAll1 must receive the observation window before the form is shown.
''' Star coordinates and name arrive later through StartHelioCorrectAll2 and
''' SetHelioCorrectStarName, after the star identification form opened from here. Apply runs
''' whichever action the checked radio button selects. The CheckedChanged handlers set the controls'
''' enabled states, and StartupState stops them re-entering while code changes those states.
''' </summary>
Public Class HeliocentricCorrectAllForm
    Dim ObsWinForm As ObsWindowForm

    ''' <summary>
    ''' Only read in this class, to decide whether to reuse or close the star identification form;
    ''' its value is set from outside.
    ''' </summary>
    Public StarIDFormVisible As Boolean
    Dim StarIDForm As StarIdentificationForm

    Public Sub New()
        InitializeComponent()
        ' Given before the window exists: set first in Load, Mono left the form unshown.
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub HeliocentricCorrectAllForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Manual is required, or the Location set below is ignored.
        StartPosition = FormStartPosition.Manual
        ' Puts the form's top-left corner at the primary screen's far corner, e.g. (1920, 1080) on
        ' a 1920x1080 screen.
        Dim loc As Point = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        Me.Location = loc
        Me.MdiParent = My.Forms.Belreno
        ' ObsWinForm comes from StartHelioCorrectAll1, so that call must come before Show or this
        ' line throws.
        ObsWinForm.HelioCorrectAllFormVisible = True
    End Sub
    Private Sub HeliocentricCorrectAllForm_Closing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Apply's catch path leaves the wait cursor on, so it is cleared here whatever happened.
        Base.set_wait_cursor(False)
        If StarIDFormVisible = True Then
            StarIDForm.Close()
        End If
        ObsWinForm.HelioCorrectAllFormVisible = False
        Me.Dispose()
        Base.ReleaseMemory()
    End Sub

#Region "Event Handlers"
    Private Sub HeliocentricCorrectAllForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()
    End Sub
#End Region

    ''' <summary>
    ''' While True, the three CheckedChanged handlers return at once, so code that sets Checked or
    ''' Enabled does not run their setup again.
    ''' </summary>
    Dim StartupState As Boolean = False
    ''' <summary>
    ''' Degrees, as given to StartHelioCorrectAll2; ActionApplyHelio is the only reader of StarRA,
    ''' StarDec and StarName.
    ''' </summary>
    Dim StarRA As Double
    Dim StarDec As Double
    Dim StarName As String

    Public Sub StartHelioCorrectAll1(PObsWinForm As ObsWindowForm)
        Try
            ObsWinForm = PObsWinForm
            StartupState = True
            ' StartupState is True, so checking Set_RB here does not fire the handler's own setup.
            Set_RB.Checked = True
            Set_Lbl.Enabled = True
            Unset_RB.Enabled = True
            Unset_Lbl.Enabled = True
            StarCoordinates_Btn.Enabled = True
            Apply_RB.Enabled = False
            Apply1_Lbl.Enabled = False
            Apply2_Lbl.Enabled = False
            StartupState = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stores the chosen star's position, then enables the Apply option and selects it.
    ''' </summary>
    Public Sub StartHelioCorrectAll2(mRAdegrees As Double, mDecdegrees As Double)
        Try
            StarRA = mRAdegrees
            StarDec = mDecdegrees
            StartupState = True
            Set_RB.Enabled = True
            Set_Lbl.Enabled = True
            Unset_RB.Enabled = True
            Unset_Lbl.Enabled = True
            StarCoordinates_Btn.Enabled = True
            Apply_RB.Enabled = True
            Apply1_Lbl.Enabled = True
            Apply2_Lbl.Enabled = True
            ' With StartupState True, Apply_RB_CheckedChanged exits early, so StarCoordinates_Btn
            ' stays enabled here, unlike when the user picks Apply.
            Apply_RB.Checked = True
            StartupState = False
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SetHelioCorrectStarName(mStarName As String)
        StarName = mStarName
    End Sub

    ''' <summary>
    ''' Like StartHelioCorrectAll1 but checks no radio button, so the current selection stays.
    ''' </summary>
    Public Sub StartHelioCorrectAll3()
        StartupState = True
        Set_RB.Enabled = True
        Set_Lbl.Enabled = True
        Unset_RB.Enabled = True
        Unset_Lbl.Enabled = True
        StarCoordinates_Btn.Enabled = True
        Apply_RB.Enabled = False
        Apply1_Lbl.Enabled = False
        Apply2_Lbl.Enabled = False
        StartupState = False
    End Sub

#Region "Control Click and Changed Procedures"
    Private Sub OK_Btn_Click(sender As Object, e As EventArgs) Handles OK_Btn.Click
        ' OK runs the same action as Apply, then closes.
        Apply_Btn.PerformClick()
        Me.Close()
    End Sub

    Private Sub Apply_Btn_Click(sender As Object, e As EventArgs) Handles Apply_Btn.Click
        Try
            Base.set_wait_cursor(True)
            ' When neither Set nor Unset is checked, the Apply case runs.
            If Set_RB.Checked Then
                ActionSetHelioAll()
            ElseIf Unset_RB.Checked Then
                ActionUnsetHelioAll()
            Else
                ActionApplyHelio()
            End If
            Base.set_wait_cursor(False)
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub
    Private Sub ActionSetHelioAll()
        Try
            ' Only the flag changes; unlike ActionApplyHelio, no grid refresh or redraw follows.
            For Each ObSet As ObsSet In ObsWinForm.ParentObsWin.ObsSets
                ObSet.HeliocentricCorrected = True
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ActionUnsetHelioAll()
        Try
            For Each ObSet As ObsSet In ObsWinForm.ParentObsWin.ObsSets
                ObSet.HeliocentricCorrected = False
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ActionApplyHelio()
        Try
            For Each ObSet As ObsSet In ObsWinForm.ParentObsWin.ObsSets
                ' Every set gets the star name. Correction data is only set for sets not yet
                ' flagged as corrected.
                ObSet.StarName = StarName
                If Not ObSet.HeliocentricCorrected Then
                    ObSet.Set_HelioCorrectionData(StarRA, StarDec)
                End If
            Next
            ' After the data changes, the grid, status total, axes, changed state and plot are
            ' refreshed in this order.
            ObsWinForm.RefreshObsSetGrid()
            ObsWinForm.CalculateTotalObservations_ToolStripStatusLabel(False)
            ObsWinForm.ParentObsWin.RescaleXAndYAxes()
            ObsWinForm.ParentObsWin.ObsWindowSetToChanged()
            ObsWinForm.RedrawObsWin(True)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        Me.Close()
    End Sub

    Private Sub StarCoordinates_Btn_Click(sender As Object, e As EventArgs) Handles StarCoordinates_Btn.Click
        Try
            StartupState = True
            ' The Apply option stays off until new coordinates come back through
            ' StartHelioCorrectAll2.
            Apply_RB.Enabled = False
            Apply1_Lbl.Enabled = False
            Apply2_Lbl.Enabled = False
            StartupState = False

            ' Only one star identification form is kept; an open one is brought forward, not
            ' duplicated.
            If StarIDFormVisible = True Then
                StarIDForm.BringToFront()
            Else
                StarIDForm = New StarIdentificationForm
                StarIDForm.SetHelioCorrectAllForm(Me)
                ' Given before the window exists: set in that form's Load, Mono crashed showing it.
                StarIDForm.MdiParent = My.Forms.Belreno
                StarIDForm.Show()
                StarIDForm.BringToFront()
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Set_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Set_RB.CheckedChanged
        Try
            If StartupState = True Then
                Exit Sub
            Else
                StartupState = True
                ' Runs with StartupState True, so the Checked change above does not re-enter this
                ' handler.
                Set_RB.Checked = True
                Set_Lbl.Enabled = True
                Unset_RB.Enabled = True
                Unset_Lbl.Enabled = True
                StarCoordinates_Btn.Enabled = True
                Apply_RB.Enabled = False
                Apply1_Lbl.Enabled = False
                Apply2_Lbl.Enabled = False
                StartupState = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Unset_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Unset_RB.CheckedChanged
        Try
            If StartupState = True Then
                Exit Sub
            Else
                StartupState = True
                Set_RB.Enabled = True
                Set_Lbl.Enabled = True
                Unset_RB.Checked = True
                Unset_Lbl.Enabled = True
                StarCoordinates_Btn.Enabled = True
                Apply_RB.Enabled = False
                Apply1_Lbl.Enabled = False
                Apply2_Lbl.Enabled = False
                StartupState = False
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Apply_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Apply_RB.CheckedChanged
        Try
            If StartupState = True Then
                Exit Sub
            Else
                StartupState = True
                Set_RB.Enabled = True
                Set_Lbl.Enabled = True
                Unset_RB.Enabled = True
                Unset_Lbl.Enabled = True
                ' While Apply is selected, the star cannot be rechosen; Set or Unset must be
                ' picked first to re-enable the button.
                StarCoordinates_Btn.Enabled = False
                Apply_RB.Enabled = True
                Apply1_Lbl.Enabled = True
                Apply2_Lbl.Enabled = True
                StartupState = False
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
