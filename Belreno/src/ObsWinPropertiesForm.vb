Option Compare Text

Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Display properties of one observation window: title and axis titles (text, font, colour),
''' mouse label, background, the visible time and brightness range, the colour, line style and
''' width of the grid, margin cursors, extremum cursor and trend lines, and the view options.
''' Apply copies the values to the window and redraws it.
''' </summary>
Public Class ObsWinPropertiesForm

    Private ParentObsWinForm As ObsWindowForm

    ' The MDI parent is set before the window exists (set inside Load, Mono's activation throws).
    Public Sub New()
        InitializeComponent()
        MdiParent = Belreno
    End Sub

    Private Sub ObsWinPropertiesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.Manual
        Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
    End Sub

    Private Sub ObsWinPropertiesForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not IsNothing(ParentObsWinForm) Then ParentObsWinForm.ObsWinPropertiesFormVisible = False
    End Sub

    Private Sub ObsWinPropertiesForm_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        BringToFront()
    End Sub

    Private Function StyleComboBoxes() As ComboBox()
        Return {Grid_Style_CB, MarginCursor_Style_CB, Extremum_Style_CB, Trendline_Style_CB}
    End Function

    ''' <summary>Binds the form to a window and shows the window's current values.</summary>
    Public Sub InitializeForm(ByVal pObsWinForm As ObsWindowForm)
        Try
            ParentObsWinForm = pObsWinForm
            ParentObsWinForm.ObsWinPropertiesFormVisible = True
            Text = "Properties of " & ParentObsWinForm.Text
            For Each StyleCB As ComboBox In StyleComboBoxes()
                StyleCB.Items.Clear()
                For i As Short = 0 To 4
                    StyleCB.Items.Add(i)
                Next
            Next
            With ParentObsWinForm
                SetFontButton(Title_Font_Btn, .TitleLabel.Font, .TitleLabel.ForeColor)
                SetFontButton(XAxis_Font_Btn, .XAxisTitleLabel.Font, .XAxisTitleLabel.ForeColor)
                SetFontButton(YAxis_Font_Btn, .YAxisTitleLabel.Font, .YAxisTitleLabel.ForeColor)
                SetFontButton(MouseLabel_Font_Btn, .MouseLabel.Font, .MouseLabelDefaultColor)
                Title_CB.Checked = .TitleLabel.Visible
                BackColor_Btn.BackColor = .Chart1.BackColor
                ReverseYAxis_CB.Checked = .ReverseYAxis
                HideInactive_CB.Checked = .HideInactiveData
                HideCallOut_CB.Checked = .HideObsInfoCallOut
                Toolbar_CB.Checked = .ToolStrip1.Visible
                ScrollButtons_CB.Checked = .ScrollButtonsVisible
                GrayScale_CB.Checked = .ParentObsWin.GrayScaleObs
                SetLine(Grid_Color_Btn, Grid_Style_CB, Grid_Width_UD, .GridColor, .GridLineStyle, .GridLineWidth)
                SetUpDown(GridLengthX_UD, .GridLengthXAxis)
                SetUpDown(GridLengthY_UD, .GridLengthYAxis)
                SetLine(MarginCursor_Color_Btn, MarginCursor_Style_CB, MarginCursor_Width_UD, .MarginCursorColor, .MarginCursorLineStyle, .MarginCursorLineWidth)
                SetLine(Extremum_Color_Btn, Extremum_Style_CB, Extremum_Width_UD, .ExtremumColor, .ExtremumLineStyle, .ExtremumLineWidth)
                SetLine(Trendline_Color_Btn, Trendline_Style_CB, Trendline_Width_UD, .TrendlineColor, .TrendlineLineStyle, .TrendlineLineWidth)
            End With
            HideProperties()
            OrganizeAsixScalesFormControls()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub SetFontButton(ByVal Btn As Button, ByVal TheFont As Font, ByVal TheColor As Color)
        Btn.Tag = TheFont
        Btn.ForeColor = TheColor
    End Sub

    Private Sub SetLine(ByVal ColorBtn As Button, ByVal StyleCB As ComboBox, ByVal WidthUD As NumericUpDown, ByVal LineColor As Color, ByVal LineStyle As ChartDashStyle, ByVal LineWidth As Integer)
        ColorBtn.BackColor = LineColor
        StyleCB.SelectedIndex = LSC2AFL_DLG_CB(LineStyle)
        SetUpDown(WidthUD, LineWidth)
    End Sub

    Private Sub SetUpDown(ByVal UD As NumericUpDown, ByVal Value As Decimal)
        UD.Value = Math.Max(UD.Minimum, Math.Min(UD.Maximum, Value))
    End Sub

    ''' <summary>
    ''' The window has just rewritten its title or mouse label: the title boxes drop an unfinished
    ''' edit and show the window's texts.
    ''' </summary>
    Public Sub HideProperties()
        If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
        Title_TB.Text = ParentObsWinForm.TitleLabel.Text
        XAxis_TB.Text = ParentObsWinForm.XAxisTitleLabelPrefix
        YAxis_TB.Text = ParentObsWinForm.YAxisTitleLabelPrefix
    End Sub

    ''' <summary>The range boxes show the time and brightness range the window shows now.</summary>
    Public Sub OrganizeAsixScalesFormControls()
        Try
            If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
            If {XMin_TB, XMax_TB, YMin_TB, YMax_TB}.Any(Function(tb) tb.Focused) Then Exit Sub
            Dim ObsWin As ObsWindow = ParentObsWinForm.ParentObsWin
            Dim tdigits As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
            Dim bdigits As Integer = Belreno.PM.MainLevel.BrightnessSignificantDigits
            XMin_TB.Text = FormatDecimals(ObsWin.GetXAxisMinVisible, tdigits)
            XMax_TB.Text = FormatDecimals(ObsWin.GetXAxisMaxVisible, tdigits)
            YMin_TB.Text = FormatDecimals(Math.Min(ObsWin.GetYAxisMinVisible, ObsWin.GetYAxisMaxVisible), bdigits)
            YMax_TB.Text = FormatDecimals(Math.Max(ObsWin.GetYAxisMinVisible, ObsWin.GetYAxisMaxVisible), bdigits)
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Font_Btn_Click(sender As Object, e As EventArgs) Handles Title_Font_Btn.Click, XAxis_Font_Btn.Click, YAxis_Font_Btn.Click, MouseLabel_Font_Btn.Click
        Dim Btn As Button = CType(sender, Button)
        Using Dlg As New FontDialog
            Dlg.ShowColor = True
            If Not IsNothing(Btn.Tag) Then Dlg.Font = CType(Btn.Tag, Font)
            Dlg.Color = Btn.ForeColor
            If Dlg.ShowDialog(Me) = DialogResult.OK Then SetFontButton(Btn, Dlg.Font, Dlg.Color)
        End Using
    End Sub

    Private Sub Color_Btn_Click(sender As Object, e As EventArgs) Handles BackColor_Btn.Click, Grid_Color_Btn.Click, MarginCursor_Color_Btn.Click, Extremum_Color_Btn.Click, Trendline_Color_Btn.Click
        Dim Btn As Button = CType(sender, Button)
        Using Dlg As New ColorDialog
            Dlg.Color = Btn.BackColor
            Dlg.CustomColors = Belreno.PM.MainLevel.ColorDialogCustomColors
            If Dlg.ShowDialog(Me) = DialogResult.OK Then
                Btn.BackColor = Dlg.Color
                Belreno.PM.MainLevel.ColorDialogCustomColors = Dlg.CustomColors
            End If
        End Using
    End Sub

    Private Sub Apply_Btn_Click(sender As Object, e As EventArgs) Handles Apply_Btn.Click
        Try
            If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
            With ParentObsWinForm
                .TitleLabel.Text = Title_TB.Text
                .TitleLabel.Visible = Title_CB.Checked AndAlso Title_TB.Text.Trim <> ""
                .TitleLabel.Font = CType(Title_Font_Btn.Tag, Font)
                .TitleLabel.ForeColor = Title_Font_Btn.ForeColor
                .XAxisTitleLabelPrefix = XAxis_TB.Text
                .XAxisTitleLabel.Font = CType(XAxis_Font_Btn.Tag, Font)
                .XAxisTitleLabel.ForeColor = XAxis_Font_Btn.ForeColor
                .YAxisTitleLabelPrefix = YAxis_TB.Text
                .YAxisTitleLabel.Font = CType(YAxis_Font_Btn.Tag, Font)
                .YAxisTitleLabel.ForeColor = YAxis_Font_Btn.ForeColor
                .MouseLabel.Font = CType(MouseLabel_Font_Btn.Tag, Font)
                .MouseLabelDefaultColor = MouseLabel_Font_Btn.ForeColor
                .MouseLabel.ForeColor = .MouseLabelDefaultColor
                .Chart1.BackColor = BackColor_Btn.BackColor
                .BackColor = BackColor_Btn.BackColor
                .ReverseYAxis = ReverseYAxis_CB.Checked
                .HideInactiveData = HideInactive_CB.Checked
                .HideObsInfoCallOut = HideCallOut_CB.Checked
                .ToolStrip1.Visible = Toolbar_CB.Checked
                If .ScrollButtonsVisible <> ScrollButtons_CB.Checked Then
                    .ScrollButtonsVisible = ScrollButtons_CB.Checked
                    .SetScrollButtonVisibility(ScrollButtons_CB.Checked)
                End If
                .ParentObsWin.GrayScaleObs = GrayScale_CB.Checked
                .GridColor = Grid_Color_Btn.BackColor
                .GridLineStyle = AFL2LSC_DLG_CB(Grid_Style_CB.SelectedIndex)
                .GridLineWidth = CShort(Grid_Width_UD.Value)
                .GridLengthXAxis = CInt(GridLengthX_UD.Value)
                .GridLengthYAxis = CInt(GridLengthY_UD.Value)
                .MarginCursorColor = MarginCursor_Color_Btn.BackColor
                .MarginCursorLineStyle = AFL2LSC_DLG_CB(MarginCursor_Style_CB.SelectedIndex)
                .MarginCursorLineWidth = CShort(MarginCursor_Width_UD.Value)
                .ExtremumColor = Extremum_Color_Btn.BackColor
                .ExtremumLineStyle = AFL2LSC_DLG_CB(Extremum_Style_CB.SelectedIndex)
                .ExtremumLineWidth = CShort(Extremum_Width_UD.Value)
                .TrendlineColor = Trendline_Color_Btn.BackColor
                .TrendlineLineStyle = AFL2LSC_DLG_CB(Trendline_Style_CB.SelectedIndex)
                .TrendlineLineWidth = CShort(Trendline_Width_UD.Value)
                ApplyRange()
                .ParentObsWin.ObsWindowSetToChanged()
                .SetAllTitles()
                .RedrawObsWin(True)
            End With
            HideProperties()
            OrganizeAsixScalesFormControls()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>A range typed in the boxes that differs from the shown one becomes the zoom.</summary>
    Private Sub ApplyRange()
        Dim XMin, XMax, YMin, YMax As Double
        If Not (Double.TryParse(XMin_TB.Text, XMin) AndAlso Double.TryParse(XMax_TB.Text, XMax) AndAlso
                Double.TryParse(YMin_TB.Text, YMin) AndAlso Double.TryParse(YMax_TB.Text, YMax)) Then Exit Sub
        If XMin = XMax OrElse YMin = YMax Then Exit Sub
        Dim ObsWin As ObsWindow = ParentObsWinForm.ParentObsWin
        Dim tdigits As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
        Dim bdigits As Integer = Belreno.PM.MainLevel.BrightnessSignificantDigits
        If FormatDecimals(XMin, tdigits) = FormatDecimals(ObsWin.GetXAxisMinVisible, tdigits) AndAlso
           FormatDecimals(XMax, tdigits) = FormatDecimals(ObsWin.GetXAxisMaxVisible, tdigits) AndAlso
           FormatDecimals(Math.Min(YMin, YMax), bdigits) = FormatDecimals(Math.Min(ObsWin.GetYAxisMinVisible, ObsWin.GetYAxisMaxVisible), bdigits) AndAlso
           FormatDecimals(Math.Max(YMin, YMax), bdigits) = FormatDecimals(Math.Max(ObsWin.GetYAxisMinVisible, ObsWin.GetYAxisMaxVisible), bdigits) Then Exit Sub
        ObsWin.SetMinMaxJDBrightnessVisible(XMin, XMax, YMin, YMax)
    End Sub

    Private Sub OK_Btn_Click(sender As Object, e As EventArgs) Handles OK_Btn.Click
        Apply_Btn.PerformClick()
        Close()
    End Sub

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        Close()
    End Sub

    ''' <summary>Applies the values and keeps the window's look as the one new windows take.</summary>
    Private Sub SaveDefault_Btn_Click(sender As Object, e As EventArgs) Handles SaveDefault_Btn.Click
        Apply_Btn.PerformClick()
        ParentObsWinForm.ParentObsWin.SaveObsWinAsciiLayout()
    End Sub

End Class
