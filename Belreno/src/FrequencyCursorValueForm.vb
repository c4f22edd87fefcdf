''' <summary>
''' Shows a parent window's frequency indicator as a frequency and its reciprocal period in two
''' linked text boxes, and lets the user apply a new frequency. LoadForm must run first, since it
''' binds the parent form that every other handler reads from, fills both boxes and sets the
''' parent's visibility flag, which closing clears. Editing either box rewrites the other as its
''' reciprocal, using the lock field to keep the two TextChanged handlers from triggering each
''' other. Apply checks the frequency against the parent's x-axis overshoot limits before writing it
''' back.
''' </summary>
Public Class FrequencyCursorValueForm
    Private mParentPerWinForm As PerWindowForm
    ''' <summary>
    ''' True while code is writing a text box, so that both TextChanged handlers exit at once
    ''' instead of recomputing the other box and bouncing edits back and forth.
    ''' </summary>
    Private lock As Boolean = False
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.StartPosition = FormStartPosition.Manual
            ' The primary screen's width and height are used as coordinates, which places the
            ' form's top-left corner at that screen's far corner.
            Dim startingPoint As New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            Me.Location = startingPoint
            MdiParent = Belreno
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrequencyCursorValueForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Clears the visibility flag that LoadForm set on the parent.
            mParentPerWinForm.FreqCursorValueFormVisible = False
            Me.Dispose()
            Global.Belreno.Base.ReleaseMemory()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrequencyCursorValueForm_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()
    End Sub

    Public Sub LoadForm(mParentPerWinForm As PerWindowForm)
        Try
            Me.mParentPerWinForm = mParentPerWinForm
            Me.Text = "Frequency Cursor"
            LoadFFTCursorValue()
            mParentPerWinForm.FreqCursorValueFormVisible = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        Me.Close()
    End Sub

    Sub LoadFFTCursorValue()
        ' Holds the lock while both boxes are filled, so neither TextChanged handler reacts to
        ' these writes.
        lock = True
        Dim FreqSigDigit As Integer = Belreno.PM.MainLevel.FrequencySignificantDigits
        Dim TimeSigDigit As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
        Freq_TB.Text = FormatDecimals(Math.Round(mParentPerWinForm.FrequencyIndicatorFreq, FreqSigDigit), FreqSigDigit)
        ' The period is 1 / frequency, and Math.Round's second argument counts decimal places. For
        ' example, 50 with three digits gives 0.02. A zero frequency makes the period infinite in
        ' Double arithmetic.
        Period_TB.Text = FormatDecimals(Math.Round(1 / mParentPerWinForm.FrequencyIndicatorFreq, TimeSigDigit), TimeSigDigit)
        lock = False
    End Sub

    Private Sub Apply_Btn_Click(sender As Object, e As EventArgs) Handles Apply_Btn.Click
        Try
            Dim pw As PerWindow = mParentPerWinForm.ParentPerWin
            If pw.UnitIsTime = True Then
                ' In time units the axis limits are times, so their reciprocals give the frequency
                ' bounds, and the maximum time becomes the lower frequency bound. For example,
                ' axis limits 0.01 to 0.1 give frequencies 10 to 100.
                If IsInRange(CDbl(Freq_TB.Text), 1 / pw.XAxisMaxOvershootValue, 1 / pw.XAxisMinOvershootValue) = True Then
                    mParentPerWinForm.FrequencyIndicatorFreq = CDbl(Freq_TB.Text)
                    mParentPerWinForm.XLRange_Changed(True)
                End If
            Else
                If IsInRange(CDbl(Freq_TB.Text), pw.XAxisMinOvershootValue, pw.XAxisMaxOvershootValue) = True Then
                    mParentPerWinForm.FrequencyIndicatorFreq = CDbl(Freq_TB.Text)
                    mParentPerWinForm.XLRange_Changed(True)
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Freq_TB_TextChanged(sender As Object, e As EventArgs) Handles Freq_TB.TextChanged
        Try
            If lock = True Then Exit Sub
            ' Non-numeric text, including an empty box, reverts both boxes to the parent's stored
            ' frequency.
            If IsNumeric(Freq_TB.Text) = False Then
                LoadFFTCursorValue()
                Exit Sub
            End If


            Dim pw As PerWindow = mParentPerWinForm.ParentPerWin
            If pw.UnitIsTime = True Then
                ' An out-of-range value leaves the period box unchanged and keeps the typed text.
                ' Apply checks the range again before anything is stored.
                If IsInRange(CDbl(Freq_TB.Text), 1 / pw.XAxisMaxOvershootValue, 1 / pw.XAxisMinOvershootValue) = True Then
                    lock = True
                    Dim TimeSigDigit As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
                    Period_TB.Text = FormatDecimals(Math.Round(1 / CDbl(Freq_TB.Text), TimeSigDigit), TimeSigDigit)
                    lock = False
                End If

            Else
                If IsInRange(CDbl(Freq_TB.Text), pw.XAxisMinOvershootValue, pw.XAxisMaxOvershootValue) = True Then
                    lock = True
                    Dim TimeSigDigit As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
                    Period_TB.Text = FormatDecimals(Math.Round(1 / CDbl(Freq_TB.Text), TimeSigDigit), TimeSigDigit)
                    lock = False
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Period_TB_TextChanged(sender As Object, e As EventArgs) Handles Period_TB.TextChanged
        Try
            If lock = True Then Exit Sub
            If IsNumeric(Period_TB.Text) = False Then
                LoadFFTCursorValue()
                Exit Sub
            End If

            Dim pw As PerWindow = mParentPerWinForm.ParentPerWin
            If pw.UnitIsTime = True Then
                ' The period is turned into a frequency first, so both boxes are checked against
                ' the same bounds as in Freq_TB_TextChanged.
                If IsInRange(1 / CDbl(Period_TB.Text), 1 / pw.XAxisMaxOvershootValue, 1 / pw.XAxisMinOvershootValue) = True Then
                    lock = True
                    Dim FreqSigDigit As Integer = Belreno.PM.MainLevel.FrequencySignificantDigits
                    ' The lock stops this write from making Freq_TB_TextChanged rewrite the period
                    ' box.
                    Freq_TB.Text = FormatDecimals(Math.Round(1 / CDbl(Period_TB.Text), FreqSigDigit), FreqSigDigit)
                    lock = False
                End If
            Else
                If IsInRange(1 / CDbl(Period_TB.Text), pw.XAxisMinOvershootValue, pw.XAxisMaxOvershootValue) = True Then
                    lock = True
                    Dim FreqSigDigit As Integer = Belreno.PM.MainLevel.FrequencySignificantDigits
                    Freq_TB.Text = FormatDecimals(Math.Round(1 / CDbl(Period_TB.Text), FreqSigDigit), FreqSigDigit)
                    lock = False
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A click on a child control does not raise the form's MouseClick, so each text box brings the
    ''' form forward itself.
    ''' </summary>
    Private Sub Freq_TB_MouseDown(sender As Object, e As EventArgs) Handles Freq_TB.MouseDown
        Me.BringToFront()
    End Sub

    Private Sub Period_TB_MouseDown(sender As Object, e As EventArgs) Handles Period_TB.MouseDown
        Me.BringToFront()
    End Sub
End Class
