' Edits the display settings of one WWZPerWindowForm: LoadProperties stores that window, copies
' its axis titles, toolbar visibility, background style, color map, zoom range and indicator line
' settings into the controls, and Apply writes them back. Every other method reads
' ParentPerWinForm, so LoadProperties must run first. Apply runs ZoomApply,
' GraphFrequencyIndicatorApply and FormInitApply in that order, then asks the parent to refresh.
' The Y range is shown either as period or as its reciprocal, frequency, depending on the parent's
' Y axis title. The indicator combo boxes are built once, guarded by FormInitialization, and
' refilled from the parent on later updates.
Option Compare Text

Imports LSComboBoxCSharp

Public Class WWZPerWinPropertiesForm
    ''' <summary>
    ''' The window being edited; set only by LoadProperties, and every read or write of settings
    ''' goes through it.
    ''' </summary>
    Dim ParentPerWinForm As WWZPerWindowForm
    ''' <summary>
    ''' True once FrequencyGraphInit has added the indicator combo boxes, so a second call does not
    ''' add them again.
    ''' </summary>
    Dim FormInitialization As Boolean = False
    ''' <summary>
    ''' These four stay Nothing until the matching font button is pressed; FormInitApply copies a
    ''' font and color only from those that are set.
    ''' </summary>
    Dim FontDialogTitleLabel As FontDialog
    Dim FontDialogLegendXAxisLabel As FontDialog
    Dim FontDialogLegendYAxisLabel As FontDialog
    Dim FontDialogLegendZAxisLabel As FontDialog
    Dim BackColorSave As String
    ''' <summary>
    ''' Holds the background color for the own style, set from the parent in FormInit and from the
    ''' color dialog. Inside this class the name refers to this field, not to the form's inherited
    ''' BackColor property.
    ''' </summary>
    Dim BackColor As Color
    ''' <summary>
    ''' Set while code checks Style_Own_RB itself, so its CheckedChanged handler does not open the
    ''' color dialog in response.
    ''' </summary>
    Dim StyleOwnColorChanging As Boolean = False
    Dim GraphFrequencyIndicatorColorComboBox As ColorComboBox
    ''' <summary>
    ''' Created with the form, unlike the color combo box, which needs the color list and is built
    ''' in FrequencyGraphInit.
    ''' </summary>
    Dim GraphFrequencyIndicatorStyleComboBox As New LineStyleComboBox

    Private Sub Belreno_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'sources: http://www.cplusweb.com/start-form-in-secondary-display-in-a-dual-monitor-setup-using-vb-net/
            StartPosition = FormStartPosition.Manual
            Dim p As New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            Location = p
            MdiParent = My.Forms.Belreno 'bad solution: if you want to hide it from the background, this solution is rather not optimal: https://www.codeproject.com/tips/760584/show-embedded-form-modeless-in-taskbar-without-mdi
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WWZPerWinPropertiesForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Clears the parent's flag so it knows this properties window is no longer open,
            ' before the form is disposed.
            ParentPerWinForm.PerWinPropertiesFormVisible = False
            Dispose()
            Base.ReleaseMemory()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PerWinPropertiesForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        ' Clicks and mouse presses on the form, its tab control and text boxes raise the window
        ' above others; the same pattern repeats in the handlers below.
        Me.BringToFront()
    End Sub

    Private Sub PerWinPropertiesForm_Click(sender As Object, e As EventArgs) Handles FormTab.Click
        Me.BringToFront()
    End Sub

    Sub LoadProperties(ByVal mParentPerWinForm As WWZPerWindowForm)
        Try
            ParentPerWinForm = mParentPerWinForm
            ' The caption includes the parent window's caption to show which window these settings
            ' belong to.
            Text = "Wavelet z transform Properties of " & ParentPerWinForm.Text
            ParentPerWinForm.PerWinPropertiesFormVisible = True
            LoadPropertiesForm()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' First-time load also builds the indicator controls; UpdateProperties instead only refills
    ''' them, since they already exist.
    ''' </summary>
    Private Sub LoadPropertiesForm()
        FormInit()
        ZoomInit()
        FrequencyGraphInit()
    End Sub

    ''' <summary>
    ''' Re-reads the parent's current state into the controls, for example after defaults are
    ''' loaded.
    ''' </summary>
    Public Sub UpdateProperties()
        Try
            'updates
            FormInit()
            ZoomInit()
            GraphFrequencyIndicatorInit()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FormInit()
        Try
            'axis title visibility and text
            Legend_XAxis_CB.Checked = ParentPerWinForm.XAxisLabel.Visible
            Legend_XAxis_TB.Text = ParentPerWinForm.XAxisLabel.Text
            Legend_YAxis_CB.Checked = ParentPerWinForm.YAxisLabel.Visible
            Legend_YAxis_TB.Text = ParentPerWinForm.YAxisLabel.Text
            Legend_ZAxis_CB.Checked = ParentPerWinForm.ZAxisLabel.Visible
            Legend_ZAxis_TB.Text = ParentPerWinForm.ZAxisLabel.Text
            Legend_Title_CB.Checked = ParentPerWinForm.TitleLabel.Visible
            Legend_Title_TB.Text = ParentPerWinForm.TitleLabel.Text

            'Toolbar on
            Toolbar_Show_CB.Checked = ParentPerWinForm.ToolStrip1.Visible

            ' Maps the plot background to a style: opaque (240,240,240) selects Windows, opaque
            ' white selects Classic, and any other color selects Own with that color kept in the
            ' BackColor field.
            Dim CurrentColor As Color = ParentPerWinForm.PlotView1.BackColor
            BackColor = CurrentColor
            If CurrentColor = Color.FromArgb(255, 240, 240, 240) Then
                Style_Windows_RB.Checked = True
            ElseIf CurrentColor = Color.FromArgb(255, 255, 255, 255) Then
                Style_Classic_RB.Checked = True
            Else
                Style_Own_RB.Checked = True
            End If

            ' The combo box is matched against the parent's palette name; FormInitApply writes the
            ' selection back unchanged.
            ColorMap_CB.SelectedItem = ParentPerWinForm.HeatMapColorPaletteName

        Catch ex As Exception
        End Try
    End Sub

    Private Sub FormInitApply()
        Try
            'axis title visibility and text
            ParentPerWinForm.XAxisLabel.Visible = Legend_XAxis_CB.Checked
            ParentPerWinForm.XAxisLabel.Text = Legend_XAxis_TB.Text
            ParentPerWinForm.YAxisLabel.Visible = Legend_YAxis_CB.Checked
            ParentPerWinForm.YAxisLabel.Text = Legend_YAxis_TB.Text
            ParentPerWinForm.ZAxisLabel.Visible = Legend_ZAxis_CB.Checked
            ParentPerWinForm.ZAxisLabel.Text = Legend_ZAxis_TB.Text
            ParentPerWinForm.TitleLabel.Visible = Legend_Title_CB.Checked
            ParentPerWinForm.TitleLabel.Text = Legend_Title_TB.Text

            'Toolbar on
            ParentPerWinForm.ToolStrip1.Visible = Toolbar_Show_CB.Checked

            'font of legends apply
            Dim AdMode_XAxis As Boolean = False, AdMode_YAxis As Boolean = False, AdMode_ZAxis As Boolean = False, AdMode_Title As Boolean = False
            Dim AdMode_Colormap As Boolean = False
            ' Font height is compared before the font is replaced, so each flag records whether
            ' the chosen font changes that label's height.
            If Not IsNothing(FontDialogTitleLabel) Then
                AdMode_Title = (FontDialogTitleLabel.Font.Height <> ParentPerWinForm.TitleLabel.Font.Height)
                ParentPerWinForm.TitleLabel.Font = FontDialogTitleLabel.Font
                ParentPerWinForm.TitleLabel.ForeColor = FontDialogTitleLabel.Color
                AdMode_Colormap = True
            End If
            If Not IsNothing(FontDialogLegendXAxisLabel) Then
                AdMode_XAxis = (FontDialogLegendXAxisLabel.Font.Height <> ParentPerWinForm.XAxisLabel.Font.Height)
                ParentPerWinForm.XAxisLabel.Font = FontDialogLegendXAxisLabel.Font
                ParentPerWinForm.XAxisLabel.ForeColor = FontDialogLegendXAxisLabel.Color
                AdMode_Colormap = True
            End If
            If Not IsNothing(FontDialogLegendYAxisLabel) Then
                AdMode_YAxis = (FontDialogLegendYAxisLabel.Font.Height <> ParentPerWinForm.YAxisLabel.Font.Height)
                ParentPerWinForm.YAxisLabel.Font = FontDialogLegendYAxisLabel.Font
                ParentPerWinForm.YAxisLabel.ForeColor = FontDialogLegendYAxisLabel.Color
                AdMode_Colormap = True
            End If
            If Not IsNothing(FontDialogLegendZAxisLabel) Then
                AdMode_ZAxis = (FontDialogLegendZAxisLabel.Font.Height <> ParentPerWinForm.ZAxisLabel.Font.Height)
                ParentPerWinForm.ZAxisLabel.Font = FontDialogLegendZAxisLabel.Font
                ParentPerWinForm.ZAxisLabel.ForeColor = FontDialogLegendZAxisLabel.Color
                AdMode_Colormap = True
            End If

            ' Each style sets the plot, the form and the chart area to one color; Own uses the
            ' color last taken from the parent or from the color dialog.
            If Style_Windows_RB.Checked Then
                ParentPerWinForm.PlotView1.BackColor = Color.FromArgb(255, 240, 240, 240)
                ParentPerWinForm.BackColor = Color.FromArgb(255, 240, 240, 240)
                ParentPerWinForm.ChartAreaBackColor = ParentPerWinForm.BackColor
            ElseIf Style_Classic_RB.Checked Then
                ParentPerWinForm.PlotView1.BackColor = Color.FromArgb(255, 255, 255, 255)
                ParentPerWinForm.BackColor = Color.FromArgb(255, 255, 255, 255)
                ParentPerWinForm.ChartAreaBackColor = ParentPerWinForm.BackColor
            Else
                ParentPerWinForm.PlotView1.BackColor = BackColor
                ParentPerWinForm.BackColor = BackColor
                ParentPerWinForm.ChartAreaBackColor = ParentPerWinForm.BackColor
            End If

            ParentPerWinForm.HeatMapColorPaletteName = ColorMap_CB.SelectedItem

            ' These parent calls come after all properties are assigned so title, axis titles and
            ' markers are redrawn with the new values.
            ParentPerWinForm.DisplayTitle()
            ParentPerWinForm.UpdateAxisTitles()
            ParentPerWinForm.MarkerUpdate()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub XAxisLegendLabel_Click(sender As Object, e As EventArgs) Handles Legend_XAxis_Font_Btn.Click
        ' The parent shows the font choice and returns the dialog; its font and color take effect
        ' only when Apply runs.
        FontDialogLegendXAxisLabel = ParentPerWinForm.XAxisFont()
    End Sub

    Private Sub YAxisLegendLabel_Click(sender As Object, e As EventArgs) Handles Legend_YAxis_Font_Btn.Click
        FontDialogLegendYAxisLabel = ParentPerWinForm.YAxisFont()
    End Sub

    Private Sub ZAxisLegendLabel_Click(sender As Object, e As EventArgs) Handles Legend_ZAxis_Font_Btn.Click
        FontDialogLegendZAxisLabel = ParentPerWinForm.ZAxisFont()
    End Sub

    Private Sub TitleLegendLabel_Click(sender As Object, e As EventArgs) Handles Legend_Title_Font_Btn.Click
        FontDialogTitleLabel = ParentPerWinForm.TitleFont()
    End Sub

    Private Sub Style_Color_Btn_Click(sender As Object, e As EventArgs) Handles Style_Color_Btn.Click

        ' The flag keeps the Own radio button's change handler from clicking this button again
        ' while the button sets Own itself.
        StyleOwnColorChanging = True
        Style_Own_RB.Checked = True
        StyleOwnColorChanging = False

        Dim colorDlg As New ColorDialog()
        colorDlg.AnyColor = True
        colorDlg.FullOpen = False
        ' Custom colors are read from PM.MainLevel and, if the dialog is not cancelled, written
        ' back and saved with SaveMemoryNow, so they carry over to later color dialogs.
        colorDlg.CustomColors = My.Forms.Belreno.PM.MainLevel.ColorDialogCustomColors
        If colorDlg.ShowDialog() <> DialogResult.Cancel Then
            'new code
            BackColor = colorDlg.Color
            My.Forms.Belreno.PM.MainLevel.ColorDialogCustomColors = colorDlg.CustomColors
            My.Forms.Belreno.PM.SaveMemoryNow()
        End If

    End Sub

    Private Sub Style_Own_RB_CheckedChanged_1(sender As Object, e As EventArgs) Handles Style_Own_RB.CheckedChanged
        ' Choosing Own by hand opens the color dialog through the button; changes made while the
        ' flag is set are ignored.
        If StyleOwnColorChanging Then Exit Sub
        If Style_Own_RB.Checked = True Then
            Call Style_Color_Btn.PerformClick()
        End If
    End Sub

    Private Sub LegendXAxisTB_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Legend_XAxis_TB.MouseDown
        BringToFront()
    End Sub

    Private Sub LegendYAxisTB_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Legend_YAxis_TB.MouseDown
        BringToFront()
    End Sub

    Private Sub LegendZAxisTB_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Legend_ZAxis_TB.MouseDown
        BringToFront()
    End Sub

    Private Sub LegendTitleTB_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Legend_Title_TB.MouseDown
        BringToFront()
    End Sub

#Region "Zoom"
    'zoom
    Private Sub ZoomInit()
        Try
            'Axe X
            Dim TimeSignificantDigits As Integer = My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits
            Dim ThetaSignificantDigits As Integer = My.Forms.Belreno.PM.MainLevel.ThetaSignificantDigits
            ' The X box shows absolute values: zoom bounds are stored relative to JDMin, so with
            ' JDMin 2450000 and ZoomJDMin 12.5 the box shows 2450012.5. Values are rounded to the
            ' configured time digit count before formatting.
            XAxisScale_Min_TB.Text = Base.FormatDecimals(Math.Round(ParentPerWinForm.ZoomJDMin + ParentPerWinForm.JDMin, TimeSignificantDigits), TimeSignificantDigits)
            XAxisScale_Max_TB.Text = Base.FormatDecimals(Math.Round(ParentPerWinForm.ZoomJDMax + ParentPerWinForm.JDMin, TimeSignificantDigits), TimeSignificantDigits)

            'Axe Y
            If ParentPerWinForm.YAxisLabel.Text = "Period" Then
                Dim SignificantDigits As Integer = My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits
                YAxisScale_Min_TB.Text = Base.FormatDecimals(Math.Round(ParentPerWinForm.ZoomPeriodMin, SignificantDigits), SignificantDigits)
                YAxisScale_Max_TB.Text = Base.FormatDecimals(Math.Round(ParentPerWinForm.ZoomPeriodMax, SignificantDigits), SignificantDigits)
            Else
                Dim SignificantDigits As Integer = My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits
                ' Frequency is the reciprocal of period, so bounds trade places: periods 2 to 10
                ' show as frequencies 0.1 to 0.5.
                YAxisScale_Min_TB.Text = Base.FormatDecimals(Math.Round(1 / ParentPerWinForm.ZoomPeriodMax, SignificantDigits), SignificantDigits)
                YAxisScale_Max_TB.Text = Base.FormatDecimals(Math.Round(1 / ParentPerWinForm.ZoomPeriodMin, SignificantDigits), SignificantDigits)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Converts the box texts back into the parent's zoom fields; a text that cannot be converted
    ''' raises an error that the Catch absorbs, leaving later fields unassigned.
    ''' </summary>
    Private Sub ZoomApply()
        Try
            'fast solution - reset zoom mode
            ParentPerWinForm.ParentPerWin.ZoomMode = True

            'Axe X
            ParentPerWinForm.ZoomJDMin = Math.Round(CDbl(XAxisScale_Min_TB.Text) - ParentPerWinForm.JDMin, 10)
            ParentPerWinForm.ZoomJDMax = CDbl(XAxisScale_Max_TB.Text) - ParentPerWinForm.JDMin
            ' Bounds entered in reverse order are swapped so Min never exceeds Max.
            If ParentPerWinForm.ZoomJDMin > ParentPerWinForm.ZoomJDMax Then
                Base.Swap(ParentPerWinForm.ZoomJDMin, ParentPerWinForm.ZoomJDMax)
            End If

            'Axe Y
            If ParentPerWinForm.YAxisLabel.Text = "Period" Then
                ParentPerWinForm.ZoomPeriodMin = YAxisScale_Min_TB.Text
                ParentPerWinForm.ZoomPeriodMax = YAxisScale_Max_TB.Text
            Else
                ' Inverse of ZoomInit: frequencies 0.1 to 0.5 become periods 1/0.5 = 2 and 1/0.1 =
                ' 10, Max box feeding Min period.
                ParentPerWinForm.ZoomPeriodMin = 1 / YAxisScale_Max_TB.Text
                ParentPerWinForm.ZoomPeriodMax = 1 / YAxisScale_Min_TB.Text
            End If
            If ParentPerWinForm.ZoomPeriodMin > ParentPerWinForm.ZoomPeriodMax Then
                Base.Swap(ParentPerWinForm.ZoomPeriodMin, ParentPerWinForm.ZoomPeriodMax)
            End If

        Catch ex As Exception
        End Try
    End Sub

    'zoom leaving info
    'axe X
    Private Sub XAxisScale_Min_TB_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles XAxisScale_Min_TB.LostFocus
        Dim TimeSignificantDigits As Integer = My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits
        ' A non-numeric entry is reverted to the current zoom value as soon as the box loses
        ' focus, so Apply normally sees numbers.
        If Not IsNumeric(XAxisScale_Min_TB.Text) Then
            XAxisScale_Min_TB.Text = Base.FormatDecimals(Math.Round(ParentPerWinForm.ZoomJDMin + ParentPerWinForm.JDMin, TimeSignificantDigits), TimeSignificantDigits)
        End If
    End Sub

    Private Sub XAxisScale_Max_TB_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles XAxisScale_Max_TB.LostFocus
        Dim TimeSignificantDigits As Integer = My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits
        If Not IsNumeric(XAxisScale_Max_TB.Text) Then
            XAxisScale_Max_TB.Text = Base.FormatDecimals(Math.Round(ParentPerWinForm.ZoomJDMax + ParentPerWinForm.JDMin, TimeSignificantDigits), TimeSignificantDigits)
        End If
    End Sub

    'axe y
    Private Sub YAxisScale_Min_TB_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles YAxisScale_Min_TB.LostFocus
        ' Same revert for Y, using period or frequency digits to match the current view.
        If Not IsNumeric(YAxisScale_Min_TB.Text) Then
            If ParentPerWinForm.YAxisLabel.Text = "Period" Then
                Dim TimeSignificantDigits As Integer = My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits
                YAxisScale_Min_TB.Text = Base.FormatDecimals(Math.Round(ParentPerWinForm.ZoomPeriodMin, TimeSignificantDigits), TimeSignificantDigits)
            Else
                Dim FrequencySignificantDigits As Integer = My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits
                YAxisScale_Min_TB.Text = Base.FormatDecimals(Math.Round(1 / ParentPerWinForm.ZoomPeriodMax, FrequencySignificantDigits), FrequencySignificantDigits)
            End If
        End If
    End Sub

    Private Sub YAxisScale_Max_TB_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles YAxisScale_Max_TB.LostFocus
        If Not IsNumeric(YAxisScale_Max_TB.Text) Then
            If ParentPerWinForm.YAxisLabel.Text = "Period" Then
                Dim TimeSignificantDigits As Integer = My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits
                YAxisScale_Max_TB.Text = Base.FormatDecimals(Math.Round(ParentPerWinForm.ZoomPeriodMax, TimeSignificantDigits), TimeSignificantDigits)
            Else
                Dim FrequencySignificantDigits As Integer = My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits
                YAxisScale_Max_TB.Text = Base.FormatDecimals(Math.Round(1 / ParentPerWinForm.ZoomPeriodMin, FrequencySignificantDigits), FrequencySignificantDigits)
            End If
        End If
    End Sub

    'zoom focus issue
    Private Sub XAxisScale_Min_TB_TextboxFocus(sender As Object, e As EventArgs) Handles XAxisScale_Min_TB.MouseDown
        Me.BringToFront()
    End Sub

    Private Sub XAxisScale_Max_TB_TextboxFocus(sender As Object, e As EventArgs) Handles XAxisScale_Max_TB.MouseDown
        Me.BringToFront()
    End Sub

    Private Sub YAxisScale_Max_TB_TextboxFocus(sender As Object, e As EventArgs) Handles YAxisScale_Max_TB.MouseDown
        Me.BringToFront()
    End Sub

    Private Sub YAxisScale_Min_TB_TextboxFocus(sender As Object, e As EventArgs) Handles YAxisScale_Min_TB.MouseDown
        Me.BringToFront()
    End Sub
#End Region

#Region "Peak Trace"
    ''' <summary>
    ''' Builds the indicator color and style combo boxes in the Frequency group, placed relative to
    ''' existing controls with Base.ScaleX and Base.ScaleY, then fills them from the parent.
    ''' </summary>
    Private Sub FrequencyGraphInit()
        Try
            If FormInitialization = True Then Exit Sub

            ' The color list comes from the "_publicColors" set, the same set used to turn indexes
            ' back into colors in GraphFrequencyIndicatorApply.
            GraphFrequencyIndicatorColorComboBox = New ColorComboBox(My.Forms.Belreno.CM.GetColors("_publicColors"))
            AddHandler GraphFrequencyIndicatorColorComboBox.DropDownClosed, AddressOf GraphFrequencyIndicatorClosed
            GraphFrequencyIndicatorColorComboBox.Size = New Size(Base.ScaleX(90), Base.ScaleY(21))
            GraphFrequencyIndicatorColorComboBox.Left = Frequency_Size_UD.Left + Base.ScaleX(3)
            GraphFrequencyIndicatorColorComboBox.Top = Color_Lbl.Top - Base.ScaleY(3)
            Frequency_GB.Controls.Add(GraphFrequencyIndicatorColorComboBox)

            ' Five style entries, 0 through 4.
            For i As Short = 0 To 4
                GraphFrequencyIndicatorStyleComboBox.Items.Add(i)
            Next

            GraphFrequencyIndicatorStyleComboBox.Left = Frequency_Size_UD.Left
            GraphFrequencyIndicatorStyleComboBox.Top = Style_Lbl.Top - Base.ScaleY(3)
            GraphFrequencyIndicatorStyleComboBox.Size = GraphFrequencyIndicatorColorComboBox.Size
            AddHandler GraphFrequencyIndicatorStyleComboBox.DropDownClosed, AddressOf GraphFrequencyIndicatorStyleComboBoxClosed
            Frequency_GB.Controls.Add(GraphFrequencyIndicatorStyleComboBox)

            GraphFrequencyIndicatorInit()
            ' Set only after everything succeeded; if an error occurs earlier, a later call tries
            ' the whole setup again.
            FormInitialization = True

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Selects the parent's indicator color by looking its name up in "_publicColors", and converts
    ''' the parent's line style to a combo index with Base.LSC2AFL_DLG_CB.
    ''' </summary>
    Private Sub GraphFrequencyIndicatorInit()

        GraphFrequencyIndicatorColorComboBox.SelectedIndex = My.Forms.Belreno.CM.GetColorIndex("_publicColors", My.Forms.Belreno.CM.GetColorByName(ParentPerWinForm.WWZIndicatorColor).Name)
        GraphFrequencyIndicatorStyleComboBox.SelectedIndex = Base.LSC2AFL_DLG_CB(ParentPerWinForm.WWZIndicatorLineStyle)
        Frequency_Size_UD.Value = ParentPerWinForm.WWZIndicatorLineWidth
    End Sub

    ''' <summary>
    ''' Mirror of GraphFrequencyIndicatorInit: index to color name to color, and index back to line
    ''' style with Base.AFL2LSC_DLG_CB. There is no Try here, so an error stops Apply before
    ''' FormInitApply runs.
    ''' </summary>
    Private Sub GraphFrequencyIndicatorApply()
        ParentPerWinForm.WWZIndicatorColor = My.Forms.Belreno.CM.StrToColor(My.Forms.Belreno.CM.GetColorName("_publicColors", GraphFrequencyIndicatorColorComboBox.SelectedIndex))
        ParentPerWinForm.WWZIndicatorLineStyle = Base.AFL2LSC_DLG_CB(GraphFrequencyIndicatorStyleComboBox.SelectedIndex)
        ParentPerWinForm.WWZIndicatorLineWidth = Frequency_Size_UD.Value
    End Sub

    ''' <summary>
    ''' No action on drop-down close; selections are read only when Apply runs.
    ''' </summary>
    Private Sub GraphFrequencyIndicatorClosed(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub GraphFrequencyIndicatorStyleComboBoxClosed(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
#End Region
    'button
    Private Sub OK_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Btn.Click
        ' Applies through the Apply button's handler, then closes.
        Apply_Btn.PerformClick()
        Close()
    End Sub

    Private Sub Apply_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Apply_Btn.Click
        Try
            ' ZoomApply catches its own errors, so bad zoom text does not stop the indicator and
            ' display settings from being applied.
            ZoomApply()
            GraphFrequencyIndicatorApply()
            FormInitApply()
            ' Refresh comes last so the parent redraws once with all new settings.
            ParentPerWinForm.PerWinRefresh()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Graph_Click(sender As Object, e As EventArgs) Handles Graph_GB.Click
        Me.BringToFront()
    End Sub

    'button
    Private Sub SaveAsDefault_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveAsDefault_Btn.Click
        ' Apply changes
        Apply_Btn.PerformClick()

        ' Save as default
        ParentPerWinForm.ParentPerWin.SetAppPerWinProperty()
    End Sub

    'button
    Private Sub LoadDefaultBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadDefault_Btn.Click
        Try
            'Apply(load default)
            ParentPerWinForm.ParentPerWin.LoadAppPerWinProperty()
            FormInitialization = False
            UpdateProperties()

            ParentPerWinForm.UpdateWWZ()

            Apply_Btn.PerformClick()
        Catch ex As Exception
        End Try
    End Sub

    'button
    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Btn.Click
        ' Closes without applying; changes left in the controls are dropped.
        Close()
    End Sub

End Class
