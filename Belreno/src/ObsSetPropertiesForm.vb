''' <summary>
''' Name, description, observer and plot style of one observation set of a light-curve window,
''' with its observation count and ranges. Apply writes the edits to the set and redraws.
''' </summary>
Public Class ObsSetPropertiesForm
    Private ParentObsWinForm As ObsWindowForm
    Private CurrentObsSet As ObsSet

    Public Sub InitializeForm(cParentForm As ObsWindowForm, cObsSet As ObsSet)
        ParentObsWinForm = cParentForm
        Text = "Observation set properties - " & cParentForm.Text
        Dim Tab As Integer = Belreno.PM.MainLevel.ObsSetPropertiesFormTabPageSelectedIndex
        If Tab >= 0 AndAlso Tab < Props_TC.TabCount Then Props_TC.SelectedIndex = Tab
        UpdateControls(cObsSet)
    End Sub

    ''' <summary>Shows the properties of cObsSet (e.g. the set selected last in the window).</summary>
    Public Sub UpdateControls(cObsSet As ObsSet)
        CurrentObsSet = cObsSet
        Apply_Btn.Enabled = cObsSet IsNot Nothing
        If cObsSet Is Nothing Then Exit Sub
        StarName_TB.Text = cObsSet.StarName
        Description_TB.Text = cObsSet.Description
        Observer_TB.Text = cObsSet.Observer
        MarkerColor_Btn.BackColor = cObsSet.MarkerColor
        MarkerSize_UD.Value = Math.Min(MarkerSize_UD.Maximum, Math.Max(MarkerSize_UD.Minimum, cObsSet.MarkerSize))
        MagErrorColor_Btn.BackColor = cObsSet.MagErrorColor
        MagErrorVisible_CB.Checked = cObsSet.MagErrorVisible
        Dim Count As Long = cObsSet.GetObservationsCount
        Info_Lbl.Text = "Observations: " & Count.ToString & " (" & cObsSet.GetObsNotHiddenCount.ToString & " active)" & vbCrLf &
            If(Count > 0, "JD: " & Range(cObsSet.MinJD, cObsSet.MaxJD, Belreno.PM.MainLevel.TimeSignificantDigits) & vbCrLf &
                          "Magnitude: " & Range(cObsSet.MinMagnitude, cObsSet.MaxMagnitude, Belreno.PM.MainLevel.BrightnessSignificantDigits) & vbCrLf, "") &
            "Heliocentric corrected: " & If(cObsSet.HeliocentricCorrected, "yes", "no")
    End Sub

    Private Shared Function Range(Low As Double, High As Double, Digits As Integer) As String
        Return FormatDecimals(Low, Digits) & " - " & FormatDecimals(High, Digits)
    End Function

    Private Sub Color_Btn_Click(sender As Object, e As EventArgs) Handles MarkerColor_Btn.Click, MagErrorColor_Btn.Click
        Dim Btn As Button = CType(sender, Button)
        Using Dialog As New ColorDialog With {.Color = Btn.BackColor}
            If Dialog.ShowDialog(Me) = DialogResult.OK Then Btn.BackColor = Belreno.CM.GetColorByName(Dialog.Color)
        End Using
    End Sub

    Private Sub Apply_Btn_Click(sender As Object, e As EventArgs) Handles Apply_Btn.Click
        If CurrentObsSet Is Nothing Then Exit Sub
        Try
            CurrentObsSet.StarName = StarName_TB.Text.Trim
            CurrentObsSet.Description = Description_TB.Text.Trim
            CurrentObsSet.Observer = Observer_TB.Text.Trim
            CurrentObsSet.MarkerColor = MarkerColor_Btn.BackColor
            CurrentObsSet.MarkerSize = CShort(MarkerSize_UD.Value)
            CurrentObsSet.MagErrorColor = MagErrorColor_Btn.BackColor
            CurrentObsSet.MagErrorVisible = MagErrorVisible_CB.Checked
            ParentObsWinForm.RefreshObsSetGrid()
            ParentObsWinForm.RedrawObsWin(True)
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

    ' The MDI parent is set before the window exists (set inside Load, Mono's activation throws).
    Public Sub New()
        InitializeComponent()
        MdiParent = Belreno
    End Sub

    Private Sub ObsSetPropertiesForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Belreno.PM.MainLevel.ObsSetPropertiesFormTabPageSelectedIndex = Props_TC.SelectedIndex
        If ParentObsWinForm IsNot Nothing Then ParentObsWinForm.ObsSetPropertiesFormVisible = False
    End Sub
End Class
