Option Compare Text

''' <summary>
''' Properties dialog for one PhaseWindowForm: label texts, fonts and visibility, tool strip,
''' sticky note, single or double phase, background, the shown range, and the colour, style and
''' width of the grid, margin cursors, extremum line and mean curve. The controls are filled from
''' the window by InitAfterLoading and written back by Apply or OK.
''' </summary>
Public Class PhaseWinPropertiesForm

    Dim ParentPhaseWinForm As PhaseWindowForm
    ''' <summary>
    ''' Nothing until the matching Font... button is used, so labels left alone keep their font.
    ''' </summary>
    Dim FontDialogTitleLabel As FontDialog
    Dim FontDialogXAxisTitleLabel As FontDialog
    Dim FontDialogYAxisTitleLabel As FontDialog
    ''' <summary>
    ''' The range text as filled in; the range is applied only when the user changed it.
    ''' </summary>
    Dim ShownAxesText As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub PhaseWinPropertiesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            StartPosition = FormStartPosition.Manual
            Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            MdiParent = Belreno
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PhaseWinPropertiesForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ParentPhaseWinForm.PhaseWinPropertiesFormVisible = False
            Dispose()
            Base.ReleaseMemory()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PhaseWinPropertiesForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Must run before any handler here, since they all use ParentPhaseWinForm.
    ''' </summary>
    Public Sub InitAfterLoading(ByVal pPhaseWinForm As PhaseWindowForm)
        Try
            ParentPhaseWinForm = pPhaseWinForm
            ParentPhaseWinForm.PhaseWinPropertiesFormVisible = True
            Text = "Properties of " & ParentPhaseWinForm.Text
            For Each StyleCB As ComboBox In {Grid_Style_CB, MarginCursor_Style_CB, Extremum_Style_CB, MeanCurve_Style_CB}
                For i As Short = 0 To 4
                    StyleCB.Items.Add(i)
                Next
            Next
            FormInit()
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the label texts and the sticky note box from the window; the window calls it
    ''' whenever it redraws its titles.
    ''' </summary>
    Public Sub SetDefaultTextAndStickyNote()
        If IsNothing(ParentPhaseWinForm) Then Exit Sub
        Legend_Title_TB.Text = ParentPhaseWinForm.TitleLabel.Text
        Legend_XAxis_TB.Text = ParentPhaseWinForm.XAxisTitleLabelPrefix
        Legend_YAxis_TB.Text = ParentPhaseWinForm.YAxisTitleLabelPrefix
        StickyNote_CB.Checked = ParentPhaseWinForm.StickyNoteFormVisible
    End Sub

    Private Sub FormInit()
        With ParentPhaseWinForm
            Legend_Title_CB.Checked = .TitleLabel.Visible
            Legend_XAxis_CB.Checked = .XAxisTitleLabel.Visible
            Legend_YAxis_CB.Checked = .YAxisTitleLabel.Visible
            MouseLabel_CB.Checked = .MouseLabel.Visible
            SetDefaultTextAndStickyNote()
            Toolbar_Show_CB.Checked = .ToolStrip1.Visible
            DoublePhase_RB.Checked = .DoublePhaseView
            SinglePhase_RB.Checked = Not .DoublePhaseView
            BackColor_Btn.BackColor = .ChartAreaBackColor
            AxesInit()
            SetUpDown(GridLengthX_UD, .GridLengthXAxis)
            SetUpDown(GridLengthY_UD, .GridLengthYAxis)

            Grid_Color_Btn.BackColor = .GridColor
            Grid_Style_CB.SelectedIndex = Base.LSC2AFL_DLG_CB(.GridLineStyle)
            SetUpDown(Grid_Width_UD, .GridLineWidth)
            MarginCursor_Color_Btn.BackColor = .MarginCursorColor
            MarginCursor_Style_CB.SelectedIndex = Base.LSC2AFL_DLG_CB(.MarginCursorLineStyle)
            SetUpDown(MarginCursor_Width_UD, .MarginCursorLineWidth)
            Extremum_Color_Btn.BackColor = .ExtremumColor
            Extremum_Style_CB.SelectedIndex = Base.LSC2AFL_DLG_CB(.ExtremumLineStyle)
            SetUpDown(Extremum_Width_UD, .ExtremumLineWidth)
            MeanCurve_Color_Btn.BackColor = .MeanCurveColor
            MeanCurve_Style_CB.SelectedIndex = Base.LSC2AFL_DLG_CB(.MeanCurveLineStyle)
            SetUpDown(MeanCurve_Width_UD, .MeanCurveLineWidth)
            SetUpDown(PointSize_UD, .PhasePointsSize)
        End With
    End Sub

    Private Sub AxesInit()
        Dim pdigits As Integer = Belreno.PM.MainLevel.PhaseSignificantDigits
        Dim bdigits As Integer = Belreno.PM.MainLevel.BrightnessSignificantDigits
        With ParentPhaseWinForm.ParentPhaseWin
            XAxisScale_Min_TB.Text = Base.FormatDecimals(Math.Round(.XAxisMinOvershootValue, pdigits), pdigits)
            XAxisScale_Max_TB.Text = Base.FormatDecimals(Math.Round(.XAxisMaxOvershootValue, pdigits), pdigits)
            YAxisScale_Min_TB.Text = Base.FormatDecimals(Math.Round(.YAxisMinOvershootValue, bdigits), bdigits)
            YAxisScale_Max_TB.Text = Base.FormatDecimals(Math.Round(.YAxisMaxOvershootValue, bdigits), bdigits)
        End With
        ShownAxesText = AxesText()
    End Sub

    Private Sub SetUpDown(ByVal UD As NumericUpDown, ByVal Value As Decimal)
        UD.Value = Math.Min(Math.Max(Value, UD.Minimum), UD.Maximum)
    End Sub

    Private Function AxesText() As String
        Return XAxisScale_Min_TB.Text & ";" & XAxisScale_Max_TB.Text & ";" & YAxisScale_Min_TB.Text & ";" & YAxisScale_Max_TB.Text
    End Function

    ''' <summary>
    ''' The sticky note and the label texts are taken first: the redraws below refill those boxes
    ''' from the window. A change of view returns to full view; a changed range then zooms to it.
    ''' </summary>
    Private Sub FormInitApply()
        Dim ShowStickyNote As Boolean = StickyNote_CB.Checked
        With ParentPhaseWinForm
            .TitleLabel.Visible = Legend_Title_CB.Checked
            .TitleLabel.Text = Legend_Title_TB.Text
            .XAxisTitleLabel.Visible = Legend_XAxis_CB.Checked
            .XAxisTitleLabelPrefix = Legend_XAxis_TB.Text
            .YAxisTitleLabel.Visible = Legend_YAxis_CB.Checked
            .YAxisTitleLabelPrefix = Legend_YAxis_TB.Text
            .MouseLabel.Visible = MouseLabel_CB.Checked
            .ToolStrip1.Visible = Toolbar_Show_CB.Checked
            If Not IsNothing(FontDialogTitleLabel) Then
                .TitleLabel.Font = FontDialogTitleLabel.Font
                .TitleLabel.ForeColor = FontDialogTitleLabel.Color
            End If
            If Not IsNothing(FontDialogXAxisTitleLabel) Then
                .XAxisTitleLabel.Font = FontDialogXAxisTitleLabel.Font
                .XAxisTitleLabel.ForeColor = FontDialogXAxisTitleLabel.Color
            End If
            If Not IsNothing(FontDialogYAxisTitleLabel) Then
                .YAxisTitleLabel.Font = FontDialogYAxisTitleLabel.Font
                .YAxisTitleLabel.ForeColor = FontDialogYAxisTitleLabel.Color
            End If

            .ChartAreaBackColor = BackColor_Btn.BackColor
            .BackColor = .ChartAreaBackColor
            .Chart1.BackColor = .ChartAreaBackColor

            .GridColor = Grid_Color_Btn.BackColor
            .GridLineStyle = Base.AFL2LSC_DLG_CB(Grid_Style_CB.SelectedIndex)
            .GridLineWidth = Grid_Width_UD.Value
            .GridLengthXAxis = GridLengthX_UD.Value
            .GridLengthYAxis = GridLengthY_UD.Value
            .SetGridLinesSeriesProperties()
            .MarginCursorColor = MarginCursor_Color_Btn.BackColor
            .MarginCursorLineStyle = Base.AFL2LSC_DLG_CB(MarginCursor_Style_CB.SelectedIndex)
            .MarginCursorLineWidth = MarginCursor_Width_UD.Value
            .ExtremumColor = Extremum_Color_Btn.BackColor
            .ExtremumLineStyle = Base.AFL2LSC_DLG_CB(Extremum_Style_CB.SelectedIndex)
            .ExtremumLineWidth = Extremum_Width_UD.Value
            .MeanCurveColor = MeanCurve_Color_Btn.BackColor
            .MeanCurveLineStyle = Base.AFL2LSC_DLG_CB(MeanCurve_Style_CB.SelectedIndex)
            .MeanCurveLineWidth = MeanCurve_Width_UD.Value
            .PhasePointsSize = PointSize_UD.Value

            If ShowStickyNote <> .StickyNoteFormVisible Then
                If ShowStickyNote Then
                    .NotePadToolStripButton.PerformClick()
                Else
                    .StickyNoteForm.Close()
                End If
            End If

            Dim AxesChanged As Boolean = (AxesText() <> ShownAxesText)
            If DoublePhase_RB.Checked <> .DoublePhaseView Then
                If DoublePhase_RB.Checked Then
                    .DoublePhaseViewToolStripButton.PerformClick()
                Else
                    .SinglePhaseViewToolStripButton.PerformClick()
                End If
            End If
            If AxesChanged Then
                .ParentPhaseWin.ZoomMode = True
                .ParentPhaseWin.SetupCustomPhasePoints(CDbl(XAxisScale_Min_TB.Text), CDbl(XAxisScale_Max_TB.Text), CDbl(YAxisScale_Min_TB.Text), CDbl(YAxisScale_Max_TB.Text))
            End If

            .ClearGridLinesAndAxisLabels()
            .ResizeAndRecreateEverything(False)
            .RefreshPhaseWindowForm()
        End With
    End Sub

    Private Sub Legend_Title_Font_Btn_Click(sender As Object, e As EventArgs) Handles Legend_Title_Font_Btn.Click
        FontDialogTitleLabel = ParentPhaseWinForm.GetDialog_TitleLabel_MouseUp()
    End Sub

    Private Sub Legend_XAxis_Font_Btn_Click(sender As Object, e As EventArgs) Handles Legend_XAxis_Font_Btn.Click
        FontDialogXAxisTitleLabel = ParentPhaseWinForm.GetDialog_XAxisTitleLabel_MouseUp()
    End Sub

    Private Sub Legend_YAxis_Font_Btn_Click(sender As Object, e As EventArgs) Handles Legend_YAxis_Font_Btn.Click
        FontDialogYAxisTitleLabel = ParentPhaseWinForm.GetDialog_YAxisTitleLabel_MouseUp()
    End Sub

    ''' <summary>
    ''' Each colour button shows its colour; a click picks a new one. The dialog's custom colours
    ''' are kept in the settings.
    ''' </summary>
    Private Sub Color_Btn_Click(sender As Object, e As EventArgs) Handles BackColor_Btn.Click, Grid_Color_Btn.Click, MarginCursor_Color_Btn.Click, Extremum_Color_Btn.Click, MeanCurve_Color_Btn.Click
        Dim ColorBtn As Button = CType(sender, Button)
        Dim colorDlg As New ColorDialog()
        colorDlg.AnyColor = True
        colorDlg.FullOpen = False
        colorDlg.Color = ColorBtn.BackColor
        colorDlg.CustomColors = Belreno.PM.MainLevel.ColorDialogCustomColors
        If colorDlg.ShowDialog() <> DialogResult.Cancel Then
            ColorBtn.BackColor = colorDlg.Color
            Belreno.PM.MainLevel.ColorDialogCustomColors = colorDlg.CustomColors
            Belreno.PM.SaveMemoryNow()
        End If
    End Sub

    ''' <summary>
    ''' Text that is not a number falls back to the value shown before.
    ''' </summary>
    Private Sub AxisScale_TB_LostFocus(sender As Object, e As EventArgs) Handles XAxisScale_Min_TB.LostFocus, XAxisScale_Max_TB.LostFocus, YAxisScale_Min_TB.LostFocus, YAxisScale_Max_TB.LostFocus
        Dim AxisTB As TextBox = CType(sender, TextBox)
        If Not IsNumeric(AxisTB.Text) Then
            Dim Index As Integer = Array.IndexOf({XAxisScale_Min_TB, XAxisScale_Max_TB, YAxisScale_Min_TB, YAxisScale_Max_TB}, AxisTB)
            AxisTB.Text = ShownAxesText.Split(";"c)(Index)
        End If
    End Sub

    Private Sub TB_MouseDown(sender As Object, e As MouseEventArgs) Handles Legend_Title_TB.MouseDown, Legend_XAxis_TB.MouseDown, Legend_YAxis_TB.MouseDown, XAxisScale_Min_TB.MouseDown, XAxisScale_Max_TB.MouseDown, YAxisScale_Min_TB.MouseDown, YAxisScale_Max_TB.MouseDown
        Me.BringToFront()
    End Sub

    Private Sub OK_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Btn.Click
        Apply_Btn.PerformClick()
        Close()
    End Sub

    Private Sub Apply_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Apply_Btn.Click
        Try
            FormInitApply()
            AxesInit()
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Private Sub Cancel_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Btn.Click
        Close()
    End Sub

End Class
