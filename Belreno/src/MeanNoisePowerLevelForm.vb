''' <summary>
''' Mean power of the periodogram within a band around the active frequency (the frequency cursor,
''' else the best peak), and the peak's power over it as signal to noise. Opened from an info box.
''' </summary>
Public Class MeanNoisePowerLevelForm

    Private ParentInfoForm As PerWinInfoForm
    Private PW As PerWindow

    ' Mono fails to activate a form whose MdiParent is first set inside its Load.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub MeanNoisePowerLevelForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.Manual
        Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        MdiParent = Belreno
    End Sub

    Private Sub MeanNoisePowerLevelForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not IsNothing(ParentInfoForm) Then ParentInfoForm.MNPLFormVisible = False
    End Sub

    ''' <summary>Takes the period window of the info box and calculates with the default band.</summary>
    Public Sub InitMNPLForm(ByVal InfoForm As PerWinInfoForm)
        Try
            ParentInfoForm = InfoForm
            ParentInfoForm.MNPLFormVisible = True
            If Not IsNothing(InfoForm.ParentWWZPerWinForm) Then
                PW = InfoForm.ParentWWZPerWinForm.ParentPerWin
            ElseIf Not IsNothing(InfoForm.ParentPerWinForm) Then
                PW = InfoForm.ParentPerWinForm.ParentPerWin
            Else
                PW = InfoForm.ParentPhaseWinForm.ParentPerWin
            End If
            Text = "Mean noise power level - " & InfoForm.Text
            HalfWidthUnit_Lbl.Text = If(PW.BaseIsDays, "1/d", "1/h")
            Calculate()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Calculate()
        Dim Freq As Double = PW.GetActiveFreq()
        If Not IsNumeric(HalfWidth_TB.Text) OrElse CDbl(HalfWidth_TB.Text) <= 0 Then HalfWidth_TB.Text = "1"
        ' Frequencies are held per day; an hours base gives the band per hour.
        Dim HalfWidth As Double = CDbl(HalfWidth_TB.Text)
        If Not PW.BaseIsDays Then HalfWidth *= 24
        Dim Sum As Double = 0
        Dim Count As Long = 0
        Dim Last As Long = Math.Min(PW.Frequencies.Count, PW.Thetas.Count) - 1
        For i As Long = 1 To Last
            If Math.Abs(PW.Frequencies(i) - Freq) <= HalfWidth AndAlso PW.Frequencies(i) <> 0 Then
                Sum += PW.Thetas(i)
                Count += 1
            End If
        Next
        Dim FreqDigits As Integer = Belreno.PM.MainLevel.FrequencySignificantDigits
        PeakFreq_TB.Text = FormatDecimals(Math.Round(If(PW.BaseIsDays, Freq, Freq / 24), FreqDigits), FreqDigits)
        Dim PeakPower As Double = PW.Thetas(CInt(PW.GetCursorFrequencyIndex(Freq)))
        PeakPower_TB.Text = FormatDecimals(PeakPower, 4)
        If Count = 0 Then
            MeanPower_TB.Text = ""
            SN_TB.Text = ""
            Exit Sub
        End If
        Dim MeanPower As Double = Sum / Count
        MeanPower_TB.Text = FormatDecimals(MeanPower, 4)
        SN_TB.Text = If(MeanPower <> 0, FormatDecimals(PeakPower / MeanPower, 2), "")
    End Sub

    Private Sub Calculate_Btn_Click(sender As Object, e As EventArgs) Handles Calculate_Btn.Click
        Try
            Calculate()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
