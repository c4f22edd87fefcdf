''' <summary>
''' Collects the frequency or period to pre-whiten and the scan range for a periodogram window, then
''' starts that window's analysis. LinkPreWhiteningForm must run first. It stores the owning
''' PerWindowForm and PerWindow, converts the window's active frequency into the units the window
''' displays, and fills the text boxes. OK reads the boxes back, converts them to frequencies,
''' writes the range into the PerWindow's Period values for the RunAnalysisFromPerWin call, then
''' restores those values and closes. LostFocus handlers put the last stored value back into any box
''' holding invalid input, and closing clears the parent's visibility flag.
''' </summary>
Public Class PreWhiteningForm

    Private parentWinForm As PerWindowForm
    Private parentPerWin As PerWindow
    Private isInitializing As Boolean = False
    Private significantDigits As Integer
    Private rangeStart As Double
    Private rangeEnd As Double
    Private rangeSteps As Double
    Private whiteningFrequency As Double

    Private Sub PreWhiteningForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        Try

            ' The manual start position lets the Location below take effect; the form is placed at
            ' the point given by the primary screen's full width and height, inside the Belreno
            ' MDI parent.
            Me.StartPosition = FormStartPosition.Manual
            Dim formPosition As New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            Me.Location = formPosition
            Me.MdiParent = My.Forms.Belreno

        Catch ex As Exception

        End Try
    End Sub

    Private Sub PreWhiteningForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Try

            ' Tells the owning window that this form is no longer open; failures here and in the
            ' rest of the closing steps are swallowed.
            parentWinForm.PreWhiteningFormVisible = False

            Me.Dispose()

            Base.ReleaseMemory()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub PreWhiteningForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick

        Me.BringToFront()

    End Sub

    ''' <summary>
    ''' Must be called before the form is used, since the OK and closing handlers read the
    ''' parentWinForm and parentPerWin fields set here. The four combinations of BaseIsDays and
    ''' UnitIsTime choose the label texts, the digit count and how the active frequency is converted
    ''' for display.
    ''' </summary>
    Public Sub LinkPreWhiteningForm(cParentWin As PerWindowForm)

        Try

            parentWinForm = cParentWin
            parentPerWin = parentWinForm.ParentPerWin
            parentWinForm.PreWhiteningFormVisible = True
            ' Keeps the LostFocus handlers from rewriting boxes while they are being filled.
            isInitializing = True
            Me.Text = "Initial Frequencies for " + parentWinForm.Text
            rangeStart = parentPerWin.RangeStart
            rangeEnd = parentPerWin.RangeEnd
            rangeSteps = parentPerWin.RangeSteps
            whiteningFrequency = parentPerWin.GetActiveFreq()
            If parentPerWin.BaseIsDays Then
                If parentPerWin.UnitIsTime Then
                    Freq_GB.Text = "Period"
                    FrequencyLabel.Text = "Period to be whitened"
                    significantDigits = My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits
                    ' GetActiveFreq is read as cycles per day here: 2 c/d shows as a period of 0.5 days.
                    WhiteningFreq_TB.Text = Math.Round((1 / whiteningFrequency), significantDigits)
                Else
                    Freq_GB.Text = "Frequency"
                    FrequencyLabel.Text = "Frequency to be whitened"
                    significantDigits = My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits
                    WhiteningFreq_TB.Text = Math.Round(whiteningFrequency, significantDigits)
                End If
            Else
                If parentPerWin.UnitIsTime Then
                    Freq_GB.Text = "Period"
                    FrequencyLabel.Text = "Period to be whitened"
                    significantDigits = My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits
                    ' Period shown in hours: an active value of 2 shows as (1/2)*24 = 12.
                    WhiteningFreq_TB.Text = Math.Round((1 / whiteningFrequency) * 24, significantDigits)
                Else
                    Freq_GB.Text = "Frequency"
                    FrequencyLabel.Text = "Frequency to be whitened"
                    significantDigits = My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits
                    ' An active value of 48 shows as 48/24 = 2.
                    WhiteningFreq_TB.Text = Math.Round(whiteningFrequency / 24, significantDigits)
                End If
            End If
            ' From here on the field holds the value shown, period or frequency, as OK reads it back.
            whiteningFrequency = CDbl(WhiteningFreq_TB.Text)
            ' Range bounds are shown as read from the PerWindow and only rounded; the resolution
            ' is not rounded.
            Start_TB.Text = Math.Round(rangeStart, significantDigits).ToString
            End_TB.Text = Math.Round(rangeEnd, significantDigits).ToString
            Resolution_TB.Text = rangeSteps.ToString
            Me.Focus()
            isInitializing = False

        Catch ex As Exception

            Base.LogException(ex, False)
            ' Cleared on failure too, so the LostFocus checks are not left disabled.
            isInitializing = False
        End Try

    End Sub

    Private Sub OK_Btn_Click(sender As Object, e As EventArgs) Handles OK_Btn.Click

        Try

            ' Empty boxes make OK do nothing and leave the form open; non-numeric text throws at
            ' CDbl and is handled by the Catch.
            If Start_TB.Text.Length = 0 Or End_TB.Text.Length = 0 Or Resolution_TB.Text.Length = 0 Then Exit Sub
            If WhiteningFreq_TB.Text.Length = 0 Then Exit Sub
            Base.set_wait_cursor(True)
            whiteningFrequency = CDbl(WhiteningFreq_TB.Text)
            rangeStart = CDbl(Start_TB.Text)
            rangeEnd = CDbl(End_TB.Text)
            rangeSteps = CDbl(Resolution_TB.Text)

            ' The PerWindow's Period values are replaced by the dialog's range only for the
            ' duration of the analysis call.
            Dim oldStartValue As Double = parentPerWin.PeriodStartValue
            Dim oldEndValue As Double = parentPerWin.PeriodEndValue
            Dim oldResolutionValue As Double = parentPerWin.PeriodResolutionValue

            parentPerWin.PeriodStartValue = rangeStart
            parentPerWin.PeriodEndValue = rangeEnd
            parentPerWin.PeriodResolutionValue = rangeSteps

            If parentPerWin.BaseIsDays Then
                If parentPerWin.UnitIsTime Then
                    ' RunAnalysisFromPerWin takes frequencies, so period bounds are inverted and swapped. Start
                    ' 0.25 d and end 1 d give 1 to 4 c/d.
                    parentPerWin.RunAnalysisFromPerWin(1 / whiteningFrequency, 1 / rangeEnd, 1 / rangeStart, CInt(rangeSteps), False)
                Else
                    ' Days with frequency units: the values are already frequencies and pass
                    ' unchanged.
                    parentPerWin.RunAnalysisFromPerWin(whiteningFrequency, rangeStart, rangeEnd, CInt(rangeSteps), False)
                End If
            Else
                If parentPerWin.UnitIsTime Then
                    ' Periods in hours become frequencies by 24/p, with the bounds swapped as in
                    ' the days case; a shown 12 gives back 2, matching the conversion made when
                    ' the form was linked.
                    parentPerWin.RunAnalysisFromPerWin(1 / (whiteningFrequency / 24), 1 / (rangeEnd / 24), 1 / (rangeStart / 24), CInt(rangeSteps), False)
                Else
                    ' Simplifies to 24 times each value, undoing the division by 24 used for
                    ' display: a shown 2 becomes 48.
                    parentPerWin.RunAnalysisFromPerWin(1 / ((1 / whiteningFrequency) / 24), 1 / ((1 / rangeEnd) / 24), 1 / ((1 / rangeStart) / 24), CInt(rangeSteps), False)
                End If
            End If
            ' Paired with Base.set_wait_cursor(True) above. The Catch block repeats this call, so an exception
            ' does not leave it set.
            Base.set_wait_cursor(False)

            ' Puts back the values saved before the run, so the PerWindow keeps its own range
            ' settings.
            parentPerWin.PeriodStartValue = oldStartValue
            parentPerWin.PeriodEndValue = oldEndValue
            parentPerWin.PeriodResolutionValue = oldResolutionValue

            Me.Close()

        Catch ex As Exception

            Base.LogException(ex, False)
            Base.set_wait_cursor(False)

        End Try
    End Sub

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click

        Me.Close()
    End Sub

    Private Sub Start_TB_LostFocus(sender As Object, e As EventArgs) Handles Start_TB.LostFocus

        If isInitializing = True Then Exit Sub

        ' Zero and negative starts are rejected, which also keeps the 1 / rangeStart inversions in
        ' OK from producing infinity. The box reverts to the range stored by linking or by the
        ' last OK click.
        If IsNumeric(Start_TB.Text) = False OrElse CDbl(Start_TB.Text) <= 0 Then
            Start_TB.Text = Math.Round(rangeStart, significantDigits).ToString
        End If

    End Sub

    Private Sub End_TB_LostFocus(sender As Object, e As EventArgs) Handles End_TB.LostFocus

        If isInitializing = True Then Exit Sub

        If IsNumeric(End_TB.Text) = False OrElse CDbl(End_TB.Text) <= 0 Then
            End_TB.Text = Math.Round(rangeEnd, significantDigits).ToString
        End If
    End Sub

    Private Sub Resolution_TB_LostFocus(sender As Object, e As EventArgs) Handles Resolution_TB.LostFocus

        If isInitializing = True Then Exit Sub

        ' Resolutions below 50 are rejected: 49 reverts and 50 is kept.
        If IsNumeric(Resolution_TB.Text) = False OrElse CDbl(Resolution_TB.Text) <= 49 Then
            Resolution_TB.Text = rangeSteps.ToString
        End If

    End Sub
    Private Sub WhiteningFreq_TB_LostFocus(sender As Object, e As EventArgs) Handles WhiteningFreq_TB.LostFocus

        If isInitializing = True Then Exit Sub

        If IsNumeric(WhiteningFreq_TB.Text) = False OrElse CDbl(WhiteningFreq_TB.Text) <= 0 Then
            ' whiteningFrequency holds the displayed value, period or frequency, so the box
            ' reverts to what was shown at linking or last read by OK.
            WhiteningFreq_TB.Text = Math.Round(whiteningFrequency, significantDigits)
        End If

    End Sub
    ''' <summary>
    ''' Clicking any box raises this form above the other MDI children, as a click on the form
    ''' itself does.
    ''' </summary>
    Private Sub Start_TB_MouseDown(sender As Object, e As EventArgs) Handles Start_TB.MouseDown
        Me.BringToFront()
    End Sub
    Private Sub End_TB_MouseDown(sender As Object, e As EventArgs) Handles End_TB.MouseDown
        Me.BringToFront()
    End Sub
    Private Sub Resolution_TB_MouseDown(sender As Object, e As EventArgs) Handles Resolution_TB.MouseDown
        Me.BringToFront()
    End Sub
    Private Sub WhiteningFreq_TB_MouseDown(sender As Object, e As EventArgs) Handles WhiteningFreq_TB.MouseDown
        Me.BringToFront()
    End Sub
End Class
