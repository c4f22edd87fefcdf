Partial Public Class ObsWindowForm
    Inherits System.Windows.Forms.Form

    'The default prefix for y and x axis labels

    'The visible range is divided by this number to get the scroll step:
    Private XShift As Short = 20

    Private MouseInGraph As Boolean

    'Used to determine IF a scroll button is being held down.
    Private ScrollBtnDown As Boolean

    'Mouse position where the selection of a zoom region started.
    Private StartingMouseX1 As Integer
    ''' <summary>
    ''' Fixed corner of the zoom rectangle. DrawZoomRectangle compares each mouse position against
    ''' it.
    ''' </summary>
    Private StartingMouseY2 As Integer

    Private Dashed As Boolean

    'This will be set to False when we are in margin mode and the left mouse button goes up.
    'We need this so that if the Margin mode changes to something else (like switching to a different ObsWindow)
    'when the user did a click on the left margin cursor to move it, we won't do a "move" when the left margin cursor
    'had been set to move, but the mouse button hasn't gone back UP yet.
    Private MouseButtonDown As Boolean

    ''' <summary>
    ''' Set by ClickNearLeftMarginCursor to say which margin cursor was hit.
    ''' </summary>
    Private MarginClickDirection As eDirectionOfSelectedLightCurveBounds

    Private Sub ObsWinInfoToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles InfoToolStripButton.Click

        Try

            If ObsWinInfoFormVisible = True Then

                'Show the info form:
                ObsWinInfoForm.BringToFront()

            Else

                ' A new info form is built on every open while ObsWinInfoFormVisible is False.
                ' FillControls must run before Show and UpdateInfo.
                ObsWinInfoForm = New ObsWinInfoForm

                'First we must do this:
                ObsWinInfoForm.FillControls(Me)

                'This form is a modeless form. Show it:
                ObsWinInfoForm.Show()

                Call SetWindowPlacement(Me, ObsWinInfoForm, eWindowPlacementMethod.cTopRightPlacement)

                ObsWinInfoForm.UpdateInfo()

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub HelpToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles HelpToolStripButton.Click

        'Activate the form-name-based Help Button on the main form:
        Try

            ' Help is opened through the main form's button, so the topic is chosen there.
            My.Forms.Belreno.HelpToolStripButton.PerformClick()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub FullViewButtonClick(sender As System.Object, e As System.EventArgs) Handles FullViewToolStripButton.Click

        Try

            ShowAll()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub PeriodButtonClick(sender As System.Object, e As System.EventArgs) Handles PeriodToolStripButton.Click

        'If the Form is already up, show it; otherwise create a new Form.
        Try

            If PeriodMethodFormVisible = True Then
                'Show the form:
                PeriodMethodForm.BringToFront()
                PeriodMethodForm.RefreshForm()
            Else

                PeriodMethodForm = New PeriodMethodForm
                ' The parent must be set before Show, so the form can reach this window when it
                ' loads.
                PeriodMethodForm.ActualizePeriodMethods(Me)

                'This form is a modeless form. Show it:
                PeriodMethodForm.Show()

                Call SetWindowPlacement(Me, PeriodMethodForm, eWindowPlacementMethod.cTopRightPlacement)

            End If

        Catch ex As Exception

            'No code
        End Try


    End Sub

    Private Sub ExtremumButtonClick(sender As System.Object, e As System.EventArgs) Handles ExtremumToolStripButton.Click

        Try

            Dim N As Integer

            If ExtremumCursorVisible Then

                ' Once an extremum is shown, pressing the button again goes to
                ' ComputePeaksAndValleys instead of searching again.
                Call ComputePeaksAndValleys()

            Else
                Dim LCObsSet As List(Of ObsSet.Observation)

                Dim LeftMarginJD As Double

                Dim RightMarginJD As Double

                LCObsSet = New List(Of ObsSet.Observation)

                ' Sorts the margins so the left cursor may sit to the right of the right cursor.
                LeftMarginJD = Base.Minimum(LeftMarginCursorJD, RightMarginCursorJD)
                RightMarginJD = Base.Maximum(LeftMarginCursorJD, RightMarginCursorJD)

                'Find all observations falling between the left and right margins:
                LCObsSet = ParentObsWin.GetVisiblePoints(LeftMarginJD, RightMarginJD, ParentObsWin.GetYAxisMinVisible, ParentObsWin.GetYAxisMaxVisible)

                ' Needs at least one observation between the margins, because JD0 is read from
                ' element 0 below.
                If LCObsSet.Count = 0 Then
                    MsgBox(ErrorMessage01, MsgBoxStyle.Critical, ErrorTitle01)
                    Exit Sub
                End If

                N = LCObsSet.Count

                Dim LC_JD() As Double
                Dim LC_Mag() As Double

                ' ReDim (N) gives N + 1 elements. Only indices 0 to N - 1 are filled, in the order
                ' the list returns them.
                ReDim LC_JD(N)
                ReDim LC_Mag(N)
                Dim PreviousI As Integer

                PreviousI = 0

                For Each Obs In LCObsSet

                    LC_JD(PreviousI) = Obs.jd
                    LC_Mag(PreviousI) = Obs.mag
                    PreviousI += 1

                Next

                Dim JD0 As Double

                Dim t() As Double

                Dim ErrMsg As String

                JD0 = LC_JD(0)

                ReDim t(N)

                For n1 As Long = 0 To N - 1

                    ' Converts days since the first observation to seconds. Example: an
                    ' observation 0.5 day after JD0 gives 0.5 * 86400 = 43200 s.
                    t(CInt(n1)) = (LC_JD(CInt(n1)) - JD0) * 24 * 60 * 60

                Next

                Dim ExtremumJD As Double
                Dim ExtremumJDErr As Double

                Dim SuccessExtremumFind As Boolean

                SuccessExtremumFind = False

                ErrMsg = ""

                Try

                    ' Times go in as seconds since the first observation (t) with JD0 as the
                    ' origin. N - 1 is the index of the last observation copied.
                    KweeVanWoerden.UNIFIED_EXTREMUM_FIND(N - 1, JD0, t, LC_Mag, True, ErrMsg, ExtremumJD, ExtremumJDErr)

                    ' Success is judged only by an empty ErrMsg. That is why ErrMsg is cleared
                    ' before the first call.
                    SuccessExtremumFind = (ErrMsg.Length = 0)

                Catch ex As Exception

                    ErrMsg = ErrorMessage72

                    SuccessExtremumFind = False

                End Try

                If SuccessExtremumFind = False Then

                    'The light curve could be an eclipsing binary, so look for minima:

                    For n1 As Long = 0 To LCObsSet.Count - 1

                        ' The magnitudes are negated in place to turn the curve over. The same
                        ' search then looks at the opposite kind of extremum. LC_Mag stays negated
                        ' from here on.
                        LC_Mag(CInt(n1)) = -LC_Mag(CInt(n1))

                    Next

                    Try

                        KweeVanWoerden.UNIFIED_EXTREMUM_FIND(N - 1, JD0, t, LC_Mag, True, ErrMsg, ExtremumJD, ExtremumJDErr)

                        SuccessExtremumFind = (ErrMsg.Length = 0)

                    Catch ex As Exception

                        ErrMsg = ErrorMessage74

                        SuccessExtremumFind = False

                    End Try

                End If

                ' The cursor is shown only after one of the two passes succeeds. The toolbar
                ' button's checked state follows the same result.
                ExtremumCursorVisible = SuccessExtremumFind

                If SuccessExtremumFind Then

                    ExtremumCursorJD = ExtremumJD
                    ExtremumCursorJDErr = ExtremumJDErr

                    Me.ExtremumToolStripButton.Checked = True

                    Call MoveExtremumCursorLabel()

                Else
                    'No convergence or other problem:

                    Me.ExtremumToolStripButton.Checked = False

                    MsgBox(ErrMsg, MsgBoxStyle.Critical, ErrorTitle07)

                End If


            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub LCWBButtonClick(sender As System.Object, e As System.EventArgs) Handles LightCurveWorkBenchToolStripButton.Click

        'If the Form is already up, show it; otherwise create a new Form.
        Try

            If LCWBFormVisible = True Then
                'Show the form:
                LCWBForm.BringToFront()
            Else

                LCWBForm = New LCWorkbenchForm
                ' Arrays are filled from this window before the form is shown.
                LCWBForm.fill_arrays(Me)
                ' The flag is set here, before Show. A second click while the workbench is open
                ' then brings it to the front instead of making another.
                LCWBFormVisible = True

                'This form is a modeless form. Show it:
                LCWBForm.Show()
                Call SetWindowPlacement(Me, LCWBForm, eWindowPlacementMethod.cTopRightPlacement)

            End If

        Catch ex As Exception


        End Try


    End Sub

    Private Sub ZoomOnFirstObsSetToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles ZoomOnFirstObsSetToolStripButton.Click

        ' Requires ObsSets to hold at least one set. This handler has no Try, so an exception here
        ' is not caught.
        MostRecentActiveObsSet = ParentObsWin.ObsSets.Item(0)
        ParentObsWin.ZoomOnOneObsSet(MostRecentActiveObsSet)

    End Sub

    Private Sub ZoomOnMostRecentActiveObsSetToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles ZoomOnActiveObsSetToolStripButton.Click

        ParentObsWin.ZoomOnOneObsSet(MostRecentActiveObsSet)

    End Sub

    Private Sub ZoomOnNextObsSetToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles ZoomOnNextObsSetToolStripButton.Click

        Dim NextObsSet As ObsSet

        NextObsSet = MostRecentActiveObsSet.MyNextObsSet

        ' At the first or last set there is no neighbour, and the click does nothing.
        If IsNothing(NextObsSet) = False Then

            ParentObsWin.ZoomOnOneObsSet(NextObsSet)

        End If

    End Sub

    Private Sub ZoomOnLastObsSetToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles ZoomOnLastObsSetToolStripButton.Click

        ' NObsSets - 1 is the last index. This requires NObsSets to be at least 1.
        MostRecentActiveObsSet = ParentObsWin.ObsSets(ParentObsWin.GetObsSetsCount - 1)

        ParentObsWin.ZoomOnOneObsSet(MostRecentActiveObsSet)

    End Sub

    Private Sub ZoomOnPreviousObsSetToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles ZoomOnPreviousObsSetToolStripButton.Click

        Dim PreviousObsSet As ObsSet

        PreviousObsSet = MostRecentActiveObsSet.MyPreviousObsSet

        If IsNothing(PreviousObsSet) = False Then

            ParentObsWin.ZoomOnOneObsSet(PreviousObsSet)

        End If

    End Sub

    Private Sub MakeScrollButtons()

        'Modifies the Left property of each scroll button, and makes sure the buttons are shown
        'to the user:
        Try

            ' Only the Up button is sized from the scaled 24 px. The other three copy its size, so
            ' this line must come first.
            ScrollUp_Btn.Size = New System.Drawing.Size(ScaleX(24), ScaleY(24))

            ScrollDown_Btn.Size = ScrollUp_Btn.Size
            ScrollLeft_Btn.Size = ScrollUp_Btn.Size
            ScrollRight_Btn.Size = ScrollUp_Btn.Size

            'Move Left Scroll Button into position:
            ScrollLeft_Btn.Top = DataPicture_Top + DataPicture_Height - ScrollLeft_Btn.Height - ScaleY(1)
            ScrollLeft_Btn.Left = DataPicture_Left + ScaleX(1)
            ScrollLeft_Btn.BringToFront()

            'Move Right Scroll Button into position:
            ScrollRight_Btn.Top = ScrollLeft_Btn.Top
            ScrollRight_Btn.Left = DataPicture_Left + DataPicture_Width - ScrollRight_Btn.Width - ScaleX(1)

            'Move Up Scroll Button into position:
            ScrollUp_Btn.Top = DataPicture_Top + ScaleY(1)
            ScrollUp_Btn.Left = DataPicture_Left + DataPicture_Width - ScrollUp_Btn.Width - ScaleX(1)

            'Move Down Scroll Button into position:
            ScrollDown_Btn.Left = ScrollUp_Btn.Left
            ' The Down button is placed relative to the Left button's Top. The Left button must
            ' therefore be positioned before it. This puts Down just above the bottom-right Right
            ' button.
            ScrollDown_Btn.Top = ScrollLeft_Btn.Top - ScrollDown_Btn.Height - ScaleY(1)

            ' Visibility follows ScrollButtonsVisible each time the buttons are laid out.
            SetScrollButtonVisibility(ScrollButtonsVisible)

        Catch ex As Exception

            'No code
        End Try
    End Sub

    Public Sub SetScrollButtonVisibility(IsVisible As Boolean)

        ScrollLeft_Btn.Visible = IsVisible
        ScrollRight_Btn.Visible = IsVisible
        ScrollUp_Btn.Visible = IsVisible
        ScrollDown_Btn.Visible = IsVisible

    End Sub

    Private Sub ScrollBtnSetup()

        Dim CurrentX1 As Double
        Dim CurrentX2 As Double

        Dim CurrentY1 As Double
        Dim CurrentY2 As Double

        Try

            'Get current min and max X & Y limits:
            CurrentX1 = ParentObsWin.GetXAxisMinVisible
            CurrentX2 = ParentObsWin.GetXAxisMaxVisible
            CurrentY1 = ParentObsWin.GetYAxisMinVisible
            CurrentY2 = ParentObsWin.GetYAxisMaxVisible

            ' Writes the current limits back and turns on zoom mode before any scroll step. Each
            ' step then starts from what is on screen.
            ParentObsWin.SetMinMaxJDBrightnessVisible(CurrentX1, CurrentX2, CurrentY1, CurrentY2)
            ParentObsWin.ZoomMode = True

        Catch ex As Exception

            'No code
        End Try
    End Sub

    Private Sub ScrollLeftButtonMouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                'Scroll left horizontally:
                Call ScrollBtnSetup()

                ' This toggles the flag instead of setting it. Click and MouseDown both toggle the
                ' shared ScrollBtnDown, and MouseUp clears it.
                ScrollBtnDown = Not (ScrollBtnDown)

                If ScrollBtnDown Then

                    Call ScrollLeft()

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ScrollLeftButtonMouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ScrollLeft_Btn.MouseDown

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                'Scroll left horizontally:
                Call ScrollBtnSetup()

                ScrollBtnDown = Not (ScrollBtnDown)

                ' Repeats the scroll while the button is held down. DoEvents lets the MouseUp
                ' handler run and clear ScrollBtnDown. Without it the loop would never end and the
                ' form would freeze.
                While ScrollBtnDown

                    Call ScrollLeft()
                    System.Windows.Forms.Application.DoEvents()

                End While

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ScrollLeftButtonMouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ScrollLeft_Btn.MouseUp
        ScrollBtnDown = False
    End Sub

    Private Sub ScrollLeft()

        Dim ScrollAmount As Double
        Dim CurrentX1 As Double
        Dim CurrentX2 As Double

        Try

            ' One step is the visible JD range divided by XShift. Example: a 2.0 day range with
            ' XShift 20 moves 0.1 day per step. If XShift is 0, the Double division gives
            ' Infinity.
            ScrollAmount = Math.Abs(ParentObsWin.GetXAxisMaxVisible - ParentObsWin.GetXAxisMinVisible) / XShift

            CurrentX1 = ParentObsWin.GetXAxisMinVisible
            CurrentX2 = ParentObsWin.GetXAxisMaxVisible

            ' Subtracting moves both JD limits earlier by the same amount, so the width of the
            ' view is kept.
            ParentObsWin.SetMinMaxJDBrightnessVisible(CurrentX1 - ScrollAmount, CurrentX2 - ScrollAmount, ParentObsWin.GetYAxisMaxVisible, ParentObsWin.GetYAxisMinVisible)

            Call RedrawObsWin(True)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ScrollRightButtonMouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                'Scroll right horizontally:
                Call ScrollBtnSetup()

                ScrollBtnDown = Not (ScrollBtnDown)

                If ScrollBtnDown Then

                    Call ScrollRight()

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ScrollRightButtonMouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ScrollRight_Btn.MouseDown

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                'Scroll right horizontally:
                Call ScrollBtnSetup()

                ScrollBtnDown = Not (ScrollBtnDown)

                While ScrollBtnDown

                    Call ScrollRight()
                    System.Windows.Forms.Application.DoEvents()

                End While

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ScrollRightButtonMouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ScrollRight_Btn.MouseUp
        ScrollBtnDown = False
    End Sub

    Private Sub ScrollRight()

        Dim ScrollAmount As Double
        Dim CurrentX1 As Double
        Dim CurrentX2 As Double

        Try

            ScrollAmount = Math.Abs(ParentObsWin.GetXAxisMaxVisible - ParentObsWin.GetXAxisMinVisible) / XShift

            CurrentX1 = ParentObsWin.GetXAxisMinVisible
            CurrentX2 = ParentObsWin.GetXAxisMaxVisible

            ' Adding moves both JD limits later by the same amount, so the width of the view is
            ' kept.
            ParentObsWin.SetMinMaxJDBrightnessVisible(CurrentX1 + ScrollAmount, CurrentX2 + ScrollAmount, ParentObsWin.GetYAxisMaxVisible, ParentObsWin.GetYAxisMinVisible)

            Call RedrawObsWin(True)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ScrollUpButtonMouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                'Scroll up vertically:
                Call ScrollBtnSetup()

                ScrollBtnDown = Not (ScrollBtnDown)

                If ScrollBtnDown Then

                    Call ScrollUp()

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ScrollUpButtonMouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ScrollUp_Btn.MouseDown

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                'Scroll up vertically:
                Call ScrollBtnSetup()

                ScrollBtnDown = Not (ScrollBtnDown)

                While ScrollBtnDown

                    Call ScrollUp()
                    System.Windows.Forms.Application.DoEvents()

                End While

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ScrollUpButtonMouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ScrollUp_Btn.MouseUp
        ScrollBtnDown = False
    End Sub

    Private Sub ScrollUp()

        Dim ScrollAmount As Double
        Dim CurrentY1 As Double
        Dim CurrentY2 As Double

        Try
            ' Same stepping rule as the horizontal scroll, applied to the brightness range. Both
            ' limits move together, so the visible span does not change.
            ScrollAmount = Math.Abs(ParentObsWin.GetYAxisMinVisible - ParentObsWin.GetYAxisMaxVisible) / XShift

            CurrentY1 = ParentObsWin.GetYAxisMaxVisible
            CurrentY2 = ParentObsWin.GetYAxisMinVisible

            ParentObsWin.SetMinMaxJDBrightnessVisible(ParentObsWin.GetXAxisMinVisible, ParentObsWin.GetXAxisMaxVisible, CurrentY1 - ScrollAmount, CurrentY2 - ScrollAmount)

            Call RedrawObsWin(True)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ScrollDownButtonMouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                'Scroll down vertically:
                Call ScrollBtnSetup()

                ScrollBtnDown = Not (ScrollBtnDown)

                If ScrollBtnDown Then

                    Call ScrollDown()

                End If

            End If


        Catch ex As Exception

        End Try

    End Sub

    Private Sub ScrollDownButtonMouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ScrollDown_Btn.MouseDown

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                'Scroll down vertically:
                Call ScrollBtnSetup()

                ScrollBtnDown = Not (ScrollBtnDown)

                While ScrollBtnDown

                    Call ScrollDown()
                    System.Windows.Forms.Application.DoEvents()

                End While

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ScrollDownButtonMouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ScrollDown_Btn.MouseUp
        ScrollBtnDown = False
    End Sub

    Private Sub ScrollDown()

        Dim ScrollAmount As Double
        Dim CurrentY1 As Double
        Dim CurrentY2 As Double

        Try

            ScrollAmount = Math.Abs(ParentObsWin.GetYAxisMinVisible - ParentObsWin.GetYAxisMaxVisible) / XShift

            CurrentY1 = ParentObsWin.GetYAxisMaxVisible
            CurrentY2 = ParentObsWin.GetYAxisMinVisible

            ParentObsWin.SetMinMaxJDBrightnessVisible(ParentObsWin.GetXAxisMinVisible, ParentObsWin.GetXAxisMaxVisible, CurrentY1 + ScrollAmount, CurrentY2 + ScrollAmount)

            Call RedrawObsWin(True)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub MouseMoveHandler(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Try

            ' The cursor is reset only outside the time/brightness offset modes and outside the
            ' graph. Those modes keep their own cursor.
            If (MouseInTimeBrightnessOffsetMode_Start = False) AndAlso (MouseInTimeBrightnessOffsetMode_End = False) Then

                If MouseInGraph = False Then
                    Me.Cursor = Cursors.Default
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub MouseDownMenuHandler(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        'If the sender has the RIGHT mouse button down, show a dialog
        'which allows him to set the background color of the chart.

        Dim ChartBackgroundColorDialog As ColorDialog

        Try

            Me.BringToFront()

            'Use single click with right mouse to set BACKGROUND color
            If e.Button = System.Windows.Forms.MouseButtons.Right Then

                Me.Select()

                ChartBackgroundColorDialog = New System.Windows.Forms.ColorDialog
                ChartBackgroundColorDialog.AnyColor = True
                ChartBackgroundColorDialog.FullOpen = False
                ChartBackgroundColorDialog.CustomColors = My.Forms.Belreno.PM.MainLevel.ColorDialogCustomColors


                'Get new info and apply changes only if the user clicks OK:
                If ChartBackgroundColorDialog.ShowDialog <> System.Windows.Forms.DialogResult.Cancel Then

                    Me.Chart1.BackColor = ChartBackgroundColorDialog.Color
                    Me.BackColor = ChartBackgroundColorDialog.Color

                    ' Custom colors are shared through the main preferences and saved at once.
                    ' Other color dialogs seeded from the same list then see them.
                    My.Forms.Belreno.PM.MainLevel.ColorDialogCustomColors = ChartBackgroundColorDialog.CustomColors

                    My.Forms.Belreno.PM.SaveMemoryNow()

                    Call PutBackLabels()

                End If

                ' The dialog is created and disposed only on the right-button path.
                ChartBackgroundColorDialog.Dispose()

            End If

        Catch ex As Exception

            LogException(ex, True)

        End Try

    End Sub

    Private Sub TitleLabelMouseDownMenuHandler(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles TitleLabel.MouseUp

        'If the sender has the RIGHT mouse button down, prompt the user to change it to a dialog
        'which allows him to set the title label type, size and color.

        Dim TitleFontDialog As FontDialog

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Right Then

                If TitleLabel.Visible = True Then

                    TitleFontDialog = SetTitleLabelFont() 'Displaytext label font dialog box

                    If IsNothing(TitleFontDialog) = False Then

                        Dim FontSizeChanged As Boolean

                        ' Must be computed before the font is assigned on the next line. After
                        ' that the two heights are always equal.
                        FontSizeChanged = (Not TitleFontDialog.Font.Height = TitleLabel.Font.Height) 'By the execution of the next code line, this will become TRUE if the font size of the title label has changed since the incoming TitleFontDialog.Font.Height.

                        TitleLabel.Font = TitleFontDialog.Font
                        TitleLabel.ForeColor = TitleFontDialog.Color

                        ' A change in size needs a full layout. Otherwise only the title is moved
                        ' back into place.
                        If FontSizeChanged Then
                            DrawChart(False)
                        Else
                            Call PositionTitleLabel()
                        End If

                        Call PutBackLabels()

                        TitleFontDialog.Dispose()

                    End If

                End If

            End If

        Catch ex As Exception

            LogException(ex, False)

        End Try

    End Sub

    ''' <summary>
    ''' Returns the dialog only when it was not cancelled, and Nothing otherwise. The caller reads
    ''' Font and Color from it and then disposes it.
    ''' </summary>
    Public Function SetTitleLabelFont() As FontDialog

        Dim TitleFontDialog As FontDialog

        Try

            Me.Select()

            TitleFontDialog = New System.Windows.Forms.FontDialog
            TitleFontDialog.ShowColor = True
            TitleFontDialog.AllowSimulations = True
            TitleFontDialog.ShowApply = False
            TitleFontDialog.AllowScriptChange = False
            TitleFontDialog.Font = TitleLabel.Font
            TitleFontDialog.Color = TitleLabel.ForeColor
            ' The title may range from 6 to 28 points, wider than the 6 to 12 allowed for the axis
            ' and mouse labels.
            TitleFontDialog.MaxSize = 28
            TitleFontDialog.MinSize = 6

            'Get new info and apply changes only if the user clicks OK:
            If TitleFontDialog.ShowDialog <> System.Windows.Forms.DialogResult.Cancel Then

                'Return this form for use by the calling process.
                Return TitleFontDialog

            End If

            Return Nothing

        Catch ex As Exception

            'No code

        End Try

        Return Nothing

    End Function

    Private Sub TitleLabelMouseUpHandlerToChangeText(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)

        'If the sender has the LEFT mouse button down, prompt the user for changed text 
        'for the title label.

        Dim NewMouseTitle As String

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                If TitleLabel.Visible = True Then

                    'Activate this form to allow the user to click on popup forms:
                    Me.Select()

                    NewMouseTitle = InputBox(MouseLabelPrompt, MouseLabelPromptTitle, TitleLabel.Text)

                    ' InputBox returns an empty string on Cancel. An empty answer therefore leaves
                    ' the title unchanged.
                    If NewMouseTitle.Length <> 0 Then

                        TitleLabel.Text = NewMouseTitle

                        Call PositionTitleLabel()

                        Call PutBackLabels()

                    End If

                End If

            End If

        Catch ex As Exception

            LogException(ex, False)

        End Try

    End Sub

    Private Sub XLabelMouseDownMenuHandler(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles XAxisTitleLabel.MouseUp

        'If the sender has the RIGHT mouse button down, prompt the user to change it to a dialog
        'which allows him to set the x axis type, size and color.

        Dim XAxisFontDialog As FontDialog

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Right Then

                If XAxisTitleLabel.Visible = True Then

                    XAxisFontDialog = SetXAxisLabelFont() 'Displaytext label font dialog box

                    If IsNothing(XAxisFontDialog) = False Then

                        Dim FontSizeChanged As Boolean

                        ' Compared before assignment for the same reason as the title label.
                        FontSizeChanged = (Not XAxisFontDialog.Font.Height = XAxisTitleLabel.Font.Height) 'By the execution of the next code line, this will become TRUE if the font size of the X axis title label has changed since the incoming XAxisFontDialog.Font.Height.

                        XAxisTitleLabel.Font = XAxisFontDialog.Font
                        XAxisTitleLabel.ForeColor = XAxisFontDialog.Color

                        Call PutBackLabels()

                        If FontSizeChanged Then
                            DrawChart(False)
                        Else
                            ' With an unchanged size, only the X title is repositioned against the
                            ' current visible JD range.
                            Call OrganizeAxisScalesLabels(ParentObsWin.GetXAxisMinVisible, ParentObsWin.GetXAxisMaxVisible)
                        End If

                        XAxisFontDialog.Dispose()

                    End If

                End If
            End If

        Catch ex As Exception

            LogException(ex, False)

        End Try

    End Sub

    ''' <summary>
    ''' Same contract as SetTitleLabelFont: a non-cancelled dialog is returned for the caller to
    ''' read and dispose.
    ''' </summary>
    Public Function SetXAxisLabelFont() As FontDialog

        Dim XAxisFontDialog As FontDialog

        Try

            Me.Select()

            XAxisFontDialog = New System.Windows.Forms.FontDialog
            XAxisFontDialog.ShowColor = True
            XAxisFontDialog.AllowSimulations = True
            XAxisFontDialog.ShowApply = False
            XAxisFontDialog.AllowScriptChange = False
            XAxisFontDialog.Font = XAxisTitleLabel.Font
            XAxisFontDialog.Color = XAxisTitleLabel.ForeColor
            XAxisFontDialog.MaxSize = 12
            XAxisFontDialog.MinSize = 6

            'Get new info and apply changes only if the user clicks OK:
            If XAxisFontDialog.ShowDialog <> System.Windows.Forms.DialogResult.Cancel Then

                Call PutBackLabels()

                'Return this form for use by the calling process.
                Return XAxisFontDialog

            End If

            Return Nothing

        Catch ex As Exception

        End Try

        Return Nothing

    End Function

    Private Sub XLabelMouseUpHandlerToChangeText(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)

        'If the sender has the LEFT mouse button down, prompt the user for changed text 
        'for the XAxisTitleLabel.

        Dim NewXAxisPrefix As String

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                If XAxisTitleLabel.Visible = True Then

                    'Activate this form to allow the user to click on popup forms:
                    Me.Select()

                    NewXAxisPrefix = InputBox(XAxisLabelPrompt, XAxisLabelPromptTitle, XAxisTitleLabelPrefix)

                    ' An empty answer, including Cancel, keeps the old prefix. Labels are still
                    ' put back either way.
                    If NewXAxisPrefix.Length <> 0 Then
                        XAxisTitleLabelPrefix = NewXAxisPrefix

                        Call OrganizeAxisScalesLabels(ParentObsWin.GetXAxisMinVisible, ParentObsWin.GetXAxisMaxVisible)

                    End If

                    Call PutBackLabels()

                End If

            End If

        Catch ex As Exception

            LogException(ex, False)

        End Try

    End Sub

    Private Sub YLabelMouseDownMenuHandler(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles YAxisTitleLabel.MouseUp

        'If the sender has the RIGHT mouse button down, prompt the user to change it to a dialog
        'which allows him to set the y axis type, size and color.

        Dim YAxisFontDialog As FontDialog

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Right Then

                If YAxisTitleLabel.Visible = True Then

                    YAxisFontDialog = SetYAxisLabelFont() 'Displaytext label font dialog box

                    If IsNothing(YAxisFontDialog) = False Then

                        Dim FontSizeChanged As Boolean

                        ' Compared before assignment for the same reason as the title label.
                        FontSizeChanged = (Not (YAxisFontDialog.Font.Height = YAxisTitleLabel.Font.Height)) 'By the execution of the next code line, this will become TRUE if the font size of the Y axis title label has changed since the incoming YAxisFontDialog.Font.Height.

                        YAxisTitleLabel.Font = YAxisFontDialog.Font
                        YAxisTitleLabel.ForeColor = YAxisFontDialog.Color

                        Call PutBackLabels()

                        If FontSizeChanged Then
                            DrawChart(False)
                        Else
                            Call OrganizeYAxisTitleLabel()
                        End If

                        YAxisFontDialog.Dispose()

                    End If

                End If

            End If

        Catch ex As Exception

            LogException(ex, False)

        End Try

    End Sub

    ''' <summary>
    ''' Same contract as SetTitleLabelFont: a non-cancelled dialog is returned for the caller to
    ''' read and dispose.
    ''' </summary>
    Public Function SetYAxisLabelFont() As FontDialog

        Dim YAxisFontDialog As FontDialog

        Try

            Me.Select()

            YAxisFontDialog = New System.Windows.Forms.FontDialog
            YAxisFontDialog.ShowColor = True
            YAxisFontDialog.AllowSimulations = True
            YAxisFontDialog.ShowApply = False
            YAxisFontDialog.AllowScriptChange = False
            YAxisFontDialog.Font = YAxisTitleLabel.Font
            YAxisFontDialog.Color = YAxisTitleLabel.ForeColor
            YAxisFontDialog.MaxSize = 12
            YAxisFontDialog.MinSize = 6

            'Get new info and apply changes only if the user clicks OK:
            If YAxisFontDialog.ShowDialog <> System.Windows.Forms.DialogResult.Cancel Then

                Call PutBackLabels()
                'Return this form for use by the calling process.
                Return YAxisFontDialog

            End If

            Return Nothing

        Catch ex As Exception

        End Try

        Return Nothing

    End Function

    Private Sub YLabelMouseUpHandlerToChangeText(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)

        'If the sender has the LEFT mouse button down, prompt the user for changed text 
        'for the YAxisTitleLabel.

        Dim NewYAxisPrefix As String

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                If YAxisTitleLabel.Visible = True Then

                    'Activate this form to allow the user to click on popup forms:
                    Me.Select()

                    NewYAxisPrefix = InputBox(YAxisLabelPrompt, YAxisLabelPromptTitle, YAxisTitleLabelPrefix)

                    ' An empty answer, including Cancel, keeps the old prefix. Labels are still
                    ' put back either way.
                    If NewYAxisPrefix.Length <> 0 Then
                        YAxisTitleLabelPrefix = NewYAxisPrefix

                        Call OrganizeYAxisTitleLabel()

                    End If

                    Call PutBackLabels()

                End If

            End If

        Catch ex As Exception

            LogException(ex, False)

        End Try

    End Sub

    Private Sub MouseLabelMouseDownMenuHandler(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles MouseLabel.MouseUp

        'If the sender has the RIGHT mouse button down, prompt the user to change it to a dialog
        'which allows him to set the MOUSELABEL type, size and color.

        Dim MouseFontDialog As FontDialog

        Try

            If e.Button = System.Windows.Forms.MouseButtons.Right Then

                If MouseLabel.Visible = True Then

                    MouseFontDialog = SetMouseLabelFont() 'Displaytext label font dialog box

                    If IsNothing(MouseFontDialog) = False Then

                        Dim FontSizeChanged As Boolean

                        ' Compared before assignment for the same reason as the title label.
                        FontSizeChanged = (Not (MouseFontDialog.Font.Height = MouseLabel.Font.Height)) 'By the execution of the next code line, this will become TRUE if the font size of the mouse label has changed since the incoming MouseFontDialog.Font.Height.

                        MouseLabel.Font = MouseFontDialog.Font
                        ' The chosen color is kept as the default as well as applied. The label
                        ' can then be returned to it later.
                        MouseLabelDefaultColor = MouseFontDialog.Color
                        MouseLabel.ForeColor = MouseLabelDefaultColor

                        If FontSizeChanged Then
                            DrawChart(False)
                        Else
                            Call MoveMouseLabel()
                        End If

                        Call PutBackLabels()

                        MouseFontDialog.Dispose()

                    End If

                End If
            End If

        Catch ex As Exception

            LogException(ex, True)

        End Try

    End Sub

    ''' <summary>
    ''' Same contract as SetTitleLabelFont: a non-cancelled dialog is returned for the caller to
    ''' read and dispose.
    ''' </summary>
    Public Function SetMouseLabelFont() As FontDialog

        Dim MouseFontDialog As FontDialog

        Try

            Me.Select()

            MouseFontDialog = New System.Windows.Forms.FontDialog
            MouseFontDialog.ShowColor = True
            MouseFontDialog.AllowSimulations = True
            MouseFontDialog.ShowApply = False
            MouseFontDialog.AllowScriptChange = False
            MouseFontDialog.Font = MouseLabel.Font
            ' The dialog starts from MouseLabelDefaultColor, not ForeColor. It shows the saved
            ' default even when the label currently shows another color.
            MouseFontDialog.Color = MouseLabelDefaultColor
            MouseFontDialog.MaxSize = 12
            MouseFontDialog.MinSize = 6

            'Get new info and apply changes only if the user clicks OK:
            If MouseFontDialog.ShowDialog <> System.Windows.Forms.DialogResult.Cancel Then

                Call PutBackLabels()

                'Return this form for use by the calling process.
                Return MouseFontDialog

            End If

            Return Nothing

        Catch ex As Exception

        End Try

        Return Nothing

    End Function

    Private Function ClickNearLeftMarginCursor(ByVal X As Integer) As Boolean

        Try

            Dim LeftMarginCursorOnScreenJD As Integer

            ' With neither margin cursor shown, MouseButtonDown is also cleared. A later mouse
            ' move then cannot drag a margin.
            If LeftMarginCursorVisible = False AndAlso RightMarginCursorVisible = False Then
                MouseButtonDown = False
                Return False
            End If

            If LeftMarginCursorVisible Then

                LeftMarginCursorOnScreenJD = PixelFromValueX(LeftMarginCursorJD)

                ' The hit tolerance is under 8 scaled pixels. The left cursor is tested first, so
                ' it wins when both cursors are within reach.
                If Math.Abs(LeftMarginCursorOnScreenJD - X) < ScaleX(8) Then

                    ' Records which margin was hit, as a side effect for the caller.
                    MarginClickDirection = eDirectionOfSelectedLightCurveBounds.Left

                    Return True

                End If

            End If

            If RightMarginCursorVisible Then

                Dim RightMarginOnScreenJD As Integer

                RightMarginOnScreenJD = PixelFromValueX(RightMarginCursorJD)

                If Math.Abs(RightMarginOnScreenJD - X) < ScaleX(8) Then

                    MarginClickDirection = eDirectionOfSelectedLightCurveBounds.Right

                    Return True

                End If

            End If

        Catch ex As Exception

        End Try

        Return False

    End Function

    Private Function ClickOnExtremumCursorLine(ByVal X As Integer, ByVal Y As Integer) As Boolean

        'Check to see if the user clicked on or near the extremum cursor line:

        Try

            Dim XExtremumCursorOnScreen As Integer

            If ExtremumCursorVisible = False Then
                Return False
            End If

            XExtremumCursorOnScreen = PixelFromValueX(ExtremumCursorJD)

            ' A hit needs to be within 50 scaled pixels horizontally and within 21 scaled pixels
            ' of the bottom of the data picture. Example: with DataPicture_Height 400, only Y
            ' above 379 counts.
            If Math.Abs(XExtremumCursorOnScreen - X) < ScaleX(50) Then

                'The user clicked on or VERY close to the line:

                If DataPicture_Height - Y < ScaleY(21) Then

                    Return True

                End If

            End If

        Catch ex As Exception

        End Try

        Return False

    End Function

    ''' <summary>
    ''' Draws one frame of the zoom selection between the fixed start corner and the current mouse
    ''' point. Despite the local names, TopY and RightX hold the smaller and larger X, and LeftX and
    ''' BottomY the smaller and larger Y. Example: start (100, 50) and mouse (40, 80) give a
    ''' rectangle at (40, 50), 60 wide and 30 high. Taking Min and Max lets the drag go in any
    ''' direction and keeps the width and height non-negative.
    ''' </summary>
    Private Sub DrawZoomRectangle(ByVal MovedX As Integer, ByVal MovedY As Integer)

        'This code executes AFTER the mouse LEFT button has been double clicked and
        'the user is moving the mouse over the chart's picture area in order to select a zoom region.

        Try

            Dim BottomY As Integer
            Dim TopY As Integer

            Dim LeftX As Integer
            Dim RightX As Integer

            BottomY = Math.Max(MovedY, StartingMouseY2)
            TopY = Math.Min(MovedX, StartingMouseX1)

            RightX = Math.Max(MovedX, StartingMouseX1)
            LeftX = Math.Min(MovedY, StartingMouseY2)

            Dim Rctngl As New Rectangle(TopY, LeftX, RightX - TopY, BottomY - LeftX)

            Dim ControlDemoPen As New Pen(Color.Black, 1)

            If Dashed Then

                ControlDemoPen.DashStyle = Drawing2D.DashStyle.Solid

            Else

                ControlDemoPen.DashStyle = Drawing2D.DashStyle.DashDot

            End If

            ' Draws on ChartAreaGraphics, so that must already be set before any drag starts. The
            ' pen is disposed right after, and a new one is made for each frame.
            ChartAreaGraphics.DrawRectangle(ControlDemoPen, Rctngl)

            ControlDemoPen.Dispose()

        Catch ex As Exception

        End Try

    End Sub

End Class
