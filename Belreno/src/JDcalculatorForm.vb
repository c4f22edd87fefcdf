Option Compare Text

''' <summary>
''' Converts a calendar date and time (UT) to a Julian Day and back, with Base.DateToJD and
''' Base.JDToDate. The main form feeds the JD under the mouse through SetJulianDay.
''' </summary>
Public Class JDcalculatorForm

    ''' <summary>True while the controls are filled by code, so the change handlers do not convert back.</summary>
    Private Updating As Boolean

    ' The MDI parent is set before the window exists: set inside Load, Mono failed to activate the
    ' rebuilt window and the error box crashed the program.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub JDcalculatorForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
    End Sub

    Private Sub JDcalculatorForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Belreno.JDcalculatorFormVisible = False
    End Sub

    Private Sub JDcalculatorForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()
    End Sub

    Public Sub InitializeForm()
        Date_DTP.Format = DateTimePickerFormat.Custom
        Date_DTP.CustomFormat = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        Time_DTP.Format = DateTimePickerFormat.Custom
        Time_DTP.CustomFormat = "HH:mm:ss"
        Time_DTP.ShowUpDown = True
        SetJulianDay(Base.GetJulianDateNow())
    End Sub

    ''' <summary>Shows JD in the JD box and its date and time in the pickers.</summary>
    Public Sub SetJulianDay(JD As Double)
        Updating = True
        Try
            JD_TB.Text = Base.FormatDecimals(JD, JDDecimals())
            Dim t As Date = Base.JDToDate(JD)
            Date_DTP.Value = t.Date
            Time_DTP.Value = t
        Catch ex As Exception
            Base.LogException(ex, True)
        Finally
            Updating = False
        End Try
    End Sub

    ''' <summary>The decimals of the program's time setting, at least 5 (one second is 0.0000116 d).</summary>
    Private Function JDDecimals() As Integer
        Return Math.Max(5, CInt(Belreno.PM.MainLevel.TimeSignificantDigits))
    End Function

    Private Sub DateTime_ValueChanged(sender As Object, e As EventArgs) Handles Date_DTP.ValueChanged, Time_DTP.ValueChanged
        If Updating Then Exit Sub
        Dim t As Date = Date_DTP.Value.Date + Time_DTP.Value.TimeOfDay
        Updating = True
        JD_TB.Text = Base.FormatDecimals(Base.DateToJD(t.Year, t.Month, t.Day, t.Hour, t.Minute, t.Second), JDDecimals())
        Updating = False
    End Sub

    ''' <summary>A JD typed with a point or a comma as decimal separator; anything else leaves the date as it is.</summary>
    Private Sub ToDate_Btn_Click(sender As Object, e As EventArgs) Handles ToDate_Btn.Click
        Dim JDText As String = JD_TB.Text.Trim.Replace(","c, "."c)
        If Base.IsValidJD(JDText) Then
            SetJulianDay(Double.Parse(JDText, Globalization.CultureInfo.InvariantCulture))
        Else
            JD_TB.SelectAll()
            JD_TB.Focus()
        End If
    End Sub

    Private Sub JD_TB_KeyDown(sender As Object, e As KeyEventArgs) Handles JD_TB.KeyDown
        If e.KeyCode = Keys.Enter Then
            ToDate_Btn.PerformClick()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub Now_Btn_Click(sender As Object, e As EventArgs) Handles Now_Btn.Click
        SetJulianDay(Base.GetJulianDateNow())
    End Sub

    Private Sub Copy_Btn_Click(sender As Object, e As EventArgs) Handles Copy_Btn.Click
        If JD_TB.Text <> "" Then Clipboard.SetText(JD_TB.Text)
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Me.Close()
    End Sub

End Class
