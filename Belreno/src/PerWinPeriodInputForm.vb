''' <summary>
''' Types the period of a period window's frequency cursor, in the window's base (days or hours).
''' OK moves the cursor there; a period outside the window's range is refused.
''' </summary>
Public Class PerWinPeriodInputForm

    Private ParentPerWinForm As PerWindowForm

    ' Mono fails to activate a form whose MdiParent is first set inside its Load.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub PerWinPeriodInputForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.Manual
        Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        MdiParent = Belreno
    End Sub

    Private Sub PerWinPeriodInputForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not IsNothing(ParentPerWinForm) Then ParentPerWinForm.PeriodInputFormVisible = False
    End Sub

    ''' <summary>Binds the form to the period window and shows the cursor's period.</summary>
    Public Sub BindToPerWindow(ByVal PerWinForm As PerWindowForm)
        Try
            ParentPerWinForm = PerWinForm
            ParentPerWinForm.PeriodInputFormVisible = True
            Text = "Frequency cursor of " & ParentPerWinForm.Text
            Dim Digits As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
            Dim Freq As Double = ParentPerWinForm.FrequencyIndicatorFreq
            If ParentPerWinForm.ParentPerWin.BaseIsDays Then
                PeriodUnit_Lbl.Text = "d"
                If Freq <> 0 Then Period_TB.Text = FormatDecimals(Math.Round(1 / Freq, Digits), Digits)
            Else
                PeriodUnit_Lbl.Text = "h"
                If Freq <> 0 Then Period_TB.Text = FormatDecimals(Math.Round(24 / Freq, Digits), Digits)
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub OK_Btn_Click(sender As Object, e As EventArgs) Handles OK_Btn.Click
        Try
            If Not IsNumeric(Period_TB.Text) OrElse CDbl(Period_TB.Text) <= 0 Then
                Period_TB.SelectAll()
                Exit Sub
            End If
            ' The cursor frequency is held in cycles per day.
            Dim Freq As Double = 1 / CDbl(Period_TB.Text)
            If Not ParentPerWinForm.ParentPerWin.BaseIsDays Then Freq *= 24
            Dim pw As PerWindow = ParentPerWinForm.ParentPerWin
            Dim InRange As Boolean
            If pw.UnitIsTime Then
                InRange = IsInRange(Freq, 1 / pw.XAxisMaxOvershootValue, 1 / pw.XAxisMinOvershootValue)
            Else
                InRange = IsInRange(Freq, pw.XAxisMinOvershootValue, pw.XAxisMaxOvershootValue)
            End If
            If Not InRange Then
                Period_TB.SelectAll()
                Exit Sub
            End If
            ParentPerWinForm.FrequencyIndicatorFreq = Freq
            ParentPerWinForm.FrequencyIndicatorVisible = True
            ParentPerWinForm.RefreshChart()
            Close()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        Close()
    End Sub

End Class
