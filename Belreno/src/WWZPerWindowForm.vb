Option Compare Text

Imports OxyPlot
Imports OxyPlot.Axes
Imports OxyPlot.Series
Imports OxyPlot.Annotations
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' MDI child showing the weighted wavelet Z-transform of its PerWindow as a heat map: time (JD)
''' across, frequency or period (when the Y axis title is "Period") upwards, WWZ as colour. The
''' WWZ indicator marks one point of the map (a row of the table of maxima).
''' </summary>
Public Class WWZPerWindowForm

    Public ParentObsWin As ObsWindow
    Public ParentPerWin As PerWindow

    Public ChartAreaBackColor As Color = Color.FromArgb(255, 240, 240, 240)
    Public HeatMapColorPaletteName As String = "Jet"

    Public WWZIndicatorVisible As Boolean = False
    Public WWZIndicatorTime As Double
    Public WWZIndicatorFreq As Double
    Public WWZIndicatorColor As Color = Color.Magenta
    Public WWZIndicatorLineStyle As ChartDashStyle = ChartDashStyle.Dash
    Public WWZIndicatorLineWidth As Decimal = 2

    ''' <summary>
    ''' Shown range: times relative to JDMin, periods in days.
    ''' </summary>
    Public ZoomJDMin As Double
    Public ZoomJDMax As Double
    Public ZoomPeriodMin As Double
    Public ZoomPeriodMax As Double

    Public PerWinPropertiesForm As WWZPerWinPropertiesForm
    Public PerWinPropertiesFormVisible As Boolean
    Public PerWinInfoForm As PerWinInfoForm
    Public PerWinInfoFormVisible As Boolean
    Public MaxValuesForm As WWZMaxValuesForm
    Public WWZMaxValuesFormVisible As Boolean
    Public ExportForm As WWZExportForm
    Public WWZExportFormVisible As Boolean
    Public PhaseWinForm As PhaseWindowForm
    Public PhaseWinFormVisible As Boolean

    Public StickyNoteForm As StickyNote
    Public StickyNoteFormVisible As Boolean
    Public StickyNoteRichTB As New RichTextBox
    Public StickyNoteKey As String
    Public StickyNoteLeft As Integer
    Public StickyNoteTop As Integer
    Public StickyNoteWidth As Integer
    Public StickyNoteHeight As Integer
    Public StickyNotePanelColor As Color = Color.Gray
    Public StickyNoteRTBColor As Color = Color.LightGray

    Private ReadOnly Model As New PlotModel
    Private ReadOnly XAxis As New LinearAxis With {.Position = AxisPosition.Bottom, .StringFormat = "0.###"}
    Private ReadOnly YAxis As New LinearAxis With {.Position = AxisPosition.Left}
    Private ReadOnly ZAxis As New LinearColorAxis With {.Position = AxisPosition.Right}
    Private ReadOnly HeatMap As New HeatMapSeries With {.Interpolate = False, .RenderMethod = HeatMapRenderMethod.Bitmap}
    Private ReadOnly IndicatorTimeLine As New LineAnnotation With {.Type = LineAnnotationType.Vertical}
    Private ReadOnly IndicatorFreqLine As New LineAnnotation With {.Type = LineAnnotationType.Horizontal}

    'the grid of the map: the distinct times and frequencies, ascending
    Private Times() As Double = {}
    Private Freqs() As Double = {}
    Private MapShowsPeriods As Boolean
    Private LayoutLoaded As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Mono fails to activate a form whose MdiParent is first set inside its Load.
        MdiParent = My.Forms.Belreno
        Model.Axes.Add(XAxis)
        Model.Axes.Add(YAxis)
        Model.Axes.Add(ZAxis)
        Model.Series.Add(HeatMap)
        Model.Background = OxyColors.Transparent
        PlotView1.Model = Model
    End Sub

    Private Sub WWZPerWindowForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.MdiParent = My.Forms.Belreno
            If Not LayoutLoaded Then
                Me.Width = Base.ScaleX(560)
                Me.Height = Base.ScaleY(420)
                YAxisLabel.Text = If(ParentPerWin.UnitIsTime, "Period", "Frequency")
            End If
            Dim NewToolStripIconSize As Integer = Base.ScaleIconSize(18)
            Me.ToolStrip1.Height = Base.ScaleY(30)
            Me.ToolStrip1.AutoSize = False
            Me.ToolStrip1.ImageScalingSize = New Size(NewToolStripIconSize, NewToolStripIconSize)
            UpdateWWZ()
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Private Sub WWZPerWindowForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If PerWinPropertiesFormVisible Then PerWinPropertiesForm.Close()
            If PerWinInfoFormVisible Then PerWinInfoForm.Close()
            If WWZMaxValuesFormVisible Then MaxValuesForm.Close()
            If WWZExportFormVisible Then ExportForm.Close()
            If StickyNoteFormVisible Then StickyNoteForm.Close()
            WWZ_Close_AllPhaseWindows()

            ParentObsWin.PerWins.RemoveAll(Function(pw) pw.Key = ParentPerWin.Key)

            MyBase.Dispose()
            Base.ReleaseMemory()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WWZPerWindowForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick, PlotView1.MouseClick
        Me.BringToFront()
    End Sub

    ' Mono raises the main form's MdiChildActivate only when a child is shown or activated in code,
    ' and this form's Activated not each time it is clicked; the plot takes the focus whenever the
    ' window is activated, so the main menus are brought to this window from there.
    Private Sub PlotView1_GotFocus(sender As Object, e As EventArgs) Handles PlotView1.GotFocus
        My.Forms.Belreno.UpdateMainMenuItemsAndMainToolStripItemsVisibility()
    End Sub

#Region "Map"

    ''' <summary>
    ''' First and last time of the map; the zoom times are relative to JDMin.
    ''' </summary>
    Public ReadOnly Property JDMin As Double
        Get
            If Times.Length = 0 Then Return 0
            Return Times(0)
        End Get
    End Property

    Private ReadOnly Property JDMax As Double
        Get
            If Times.Length = 0 Then Return 0
            Return Times(Times.Length - 1)
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the map from ParentPerWin.WWZStatisticList and shows it (full view unless zoomed).
    ''' </summary>
    Public Sub UpdateWWZ()
        Try
            Base.set_wait_cursor(True)
            Dim Stats As List(Of PerWindow.WWZStatistic) = ParentPerWin.WWZStatisticList
            Times = Stats.Select(Function(s) s.Time).Distinct.OrderBy(Function(t) t).ToArray
            Freqs = Stats.Select(Function(s) s.Freq).Where(Function(f) f > 0).Distinct.OrderBy(Function(f) f).ToArray
            If Not ParentPerWin.ZoomMode AndAlso Freqs.Length > 0 Then SetFullViewRange()
            SetHeatMapData()
            PerWinRefresh()
        Catch ex As Exception
            Base.LogException(ex, False)
        Finally
            Base.set_wait_cursor(False)
        End Try
    End Sub

    Private Sub SetFullViewRange()
        ZoomJDMin = 0
        ZoomJDMax = JDMax - JDMin
        ZoomPeriodMin = 1 / Freqs(Freqs.Length - 1)
        ZoomPeriodMax = 1 / Freqs(0)
    End Sub

    ''' <summary>
    ''' WWZ on the grid Times x Freqs. For periods the rows are resampled to equal period steps,
    ''' interpolating linearly between the two neighbouring frequencies.
    ''' </summary>
    Private Sub SetHeatMapData()
        MapShowsPeriods = (YAxisLabel.Text = "Period")
        Dim NT As Integer = Times.Length, NF As Integer = Freqs.Length
        HeatMap.IsVisible = (NT > 0 AndAlso NF > 0)
        If Not HeatMap.IsVisible Then Exit Sub
        Dim TimeIndex As New Dictionary(Of Double, Integer)
        For i As Integer = 0 To NT - 1
            TimeIndex.Add(Times(i), i)
        Next
        Dim FreqIndex As New Dictionary(Of Double, Integer)
        For j As Integer = 0 To NF - 1
            FreqIndex.Add(Freqs(j), j)
        Next
        Dim Z(NT - 1, NF - 1) As Double
        For Each s As PerWindow.WWZStatistic In ParentPerWin.WWZStatisticList
            If s.Freq > 0 Then Z(TimeIndex(s.Time), FreqIndex(s.Freq)) = s.WWZ
        Next
        HeatMap.X0 = Times(0)
        HeatMap.X1 = Times(NT - 1)
        If Not MapShowsPeriods OrElse NF = 1 Then
            HeatMap.Y0 = Freqs(0)
            HeatMap.Y1 = Freqs(NF - 1)
            HeatMap.Data = Z
            Exit Sub
        End If
        Dim PMin As Double = 1 / Freqs(NF - 1), PMax As Double = 1 / Freqs(0)
        Dim ZP(NT - 1, NF - 1) As Double
        Dim Upper As Integer = 1
        For k As Integer = NF - 1 To 0 Step -1
            Dim F As Double = 1 / (PMin + (PMax - PMin) * k / (NF - 1))
            Do While Upper < NF - 1 AndAlso Freqs(Upper) < F
                Upper += 1
            Loop
            Dim W As Double = Math.Min(1, Math.Max(0, (F - Freqs(Upper - 1)) / (Freqs(Upper) - Freqs(Upper - 1))))
            For i As Integer = 0 To NT - 1
                ZP(i, k) = Z(i, Upper - 1) * (1 - W) + Z(i, Upper) * W
            Next
        Next
        HeatMap.Y0 = PMin
        HeatMap.Y1 = PMax
        HeatMap.Data = ZP
    End Sub

    Private Shared Function GetPalette(ByVal Name As String) As OxyPalette
        Const Steps As Integer = 256
        Select Case Name
            Case "Grayscale" : Return OxyPalettes.Gray(Steps)
            Case "Aqua" : Return OxyPalette.Interpolate(Steps, OxyColors.Black, OxyColors.Teal, OxyColors.Aqua, OxyColors.White)
            Case "BlueReef" : Return OxyPalette.Interpolate(Steps, OxyColors.Navy, OxyColors.RoyalBlue, OxyColors.Turquoise, OxyColors.Coral, OxyColors.LightYellow)
            Case "Rainbow" : Return OxyPalettes.Rainbow(Steps)
            Case "Viridis" : Return OxyPalettes.Viridis(Steps)
            Case Else : Return OxyPalettes.Jet(Steps)
        End Select
    End Function

    Private Shared Function ToOxyColor(ByVal c As Color) As OxyColor
        Return OxyColor.FromArgb(c.A, c.R, c.G, c.B)
    End Function

    ''' <summary>
    ''' Applies the look, the titles, the range and the indicator, and redraws. The map is rebuilt
    ''' when the Y axis changed between frequency and period.
    ''' </summary>
    Public Sub PerWinRefresh()
        Try
            If MapShowsPeriods <> (YAxisLabel.Text = "Period") Then SetHeatMapData()
            ZAxis.Palette = GetPalette(HeatMapColorPaletteName)
            Model.PlotAreaBackground = ToOxyColor(ChartAreaBackColor)
            DisplayTitle()
            UpdateAxisTitles()
            ' A map without frequencies (run canceled at once) keeps the automatic axis ranges.
            If Freqs.Length > 0 Then
                XAxis.Minimum = JDMin + ZoomJDMin
                XAxis.Maximum = JDMin + ZoomJDMax
                If MapShowsPeriods Then
                    YAxis.Minimum = ZoomPeriodMin
                    YAxis.Maximum = ZoomPeriodMax
                Else
                    YAxis.Minimum = 1 / ZoomPeriodMax
                    YAxis.Maximum = 1 / ZoomPeriodMin
                End If
            End If
            Model.ResetAllAxes()
            MarkerUpdate()
            PlotView1.InvalidatePlot(True)
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Private Sub FullViewToolStripButton_Click(sender As Object, e As EventArgs) Handles FullViewToolStripButton.Click
        Try
            ParentPerWin.ZoomMode = False
            If Freqs.Length > 0 Then SetFullViewRange()
            PerWinRefresh()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Titles"

    Public Sub DisplayTitle()
        Model.Title = If(TitleLabel.Visible, TitleLabel.Text, Nothing)
        Model.TitleFont = TitleLabel.Font.Name
        Model.TitleFontSize = FontPixels(TitleLabel.Font)
        Model.TitleFontWeight = If(TitleLabel.Font.Bold, FontWeights.Bold, FontWeights.Normal)
        Model.TitleColor = ToOxyColor(TitleLabel.ForeColor)
        PlotView1.InvalidatePlot(False)
    End Sub

    Public Sub UpdateAxisTitles()
        SetAxisTitle(XAxis, XAxisLabel)
        SetAxisTitle(YAxis, YAxisLabel)
        SetAxisTitle(ZAxis, ZAxisLabel)
        PlotView1.InvalidatePlot(False)
    End Sub

    Private Shared Sub SetAxisTitle(ByVal Axis As OxyPlot.Axes.Axis, ByVal TitleLbl As Label)
        Axis.Title = If(TitleLbl.Visible, TitleLbl.Text, Nothing)
        Axis.TitleFont = TitleLbl.Font.Name
        Axis.TitleFontSize = FontPixels(TitleLbl.Font)
        Axis.TitleFontWeight = If(TitleLbl.Font.Bold, FontWeights.Bold, FontWeights.Normal)
        Axis.TitleColor = ToOxyColor(TitleLbl.ForeColor)
    End Sub

    Private Shared Function FontPixels(ByVal f As Font) As Double
        Return f.SizeInPoints * 96 / 72
    End Function

    ''' <summary>
    ''' Font dialogs for the title and axis titles; the caller applies the chosen font and colour.
    ''' Nothing on Cancel.
    ''' </summary>
    Public Function TitleFont() As FontDialog
        Return AskLabelFont(TitleLabel, 28)
    End Function

    Public Function XAxisFont() As FontDialog
        Return AskLabelFont(XAxisLabel, 12)
    End Function

    Public Function YAxisFont() As FontDialog
        Return AskLabelFont(YAxisLabel, 12)
    End Function

    Public Function ZAxisFont() As FontDialog
        Return AskLabelFont(ZAxisLabel, 12)
    End Function

    Private Function AskLabelFont(ByVal TitleLbl As Label, ByVal MaxSize As Integer) As FontDialog
        Dim CustomFont As New FontDialog
        CustomFont.ShowColor = True
        CustomFont.AllowSimulations = True
        CustomFont.ShowApply = False
        CustomFont.AllowScriptChange = False
        CustomFont.Font = TitleLbl.Font
        CustomFont.Color = TitleLbl.ForeColor
        CustomFont.MaxSize = MaxSize
        CustomFont.MinSize = 6
        If CustomFont.ShowDialog() <> DialogResult.Cancel Then Return CustomFont
        Return Nothing
    End Function

#End Region

#Region "WWZ indicator"

    ''' <summary>
    ''' Puts the indicator lines at WWZIndicatorTime and WWZIndicatorFreq with their colour, style
    ''' and width, or takes them away while the indicator is hidden.
    ''' </summary>
    Public Sub MarkerUpdate()
        Model.Annotations.Clear()
        If Not WWZIndicatorVisible OrElse WWZIndicatorFreq <= 0 Then Exit Sub
        For Each Line As LineAnnotation In {IndicatorTimeLine, IndicatorFreqLine}
            Line.Color = ToOxyColor(WWZIndicatorColor)
            Line.StrokeThickness = WWZIndicatorLineWidth
            Line.LineStyle = ToLineStyle(WWZIndicatorLineStyle)
            Model.Annotations.Add(Line)
        Next
        IndicatorTimeLine.X = WWZIndicatorTime
        IndicatorFreqLine.Y = If(MapShowsPeriods, 1 / WWZIndicatorFreq, WWZIndicatorFreq)
    End Sub

    Private Shared Function ToLineStyle(ByVal Style As ChartDashStyle) As LineStyle
        Select Case Style
            Case ChartDashStyle.Dash : Return LineStyle.Dash
            Case ChartDashStyle.DashDot : Return LineStyle.DashDot
            Case ChartDashStyle.DashDotDot : Return LineStyle.DashDotDot
            Case ChartDashStyle.Dot : Return LineStyle.Dot
            Case Else : Return LineStyle.Solid
        End Select
    End Function

    ''' <summary>
    ''' Shows the indicator as the table of maxima set it (hidden while no row is marked).
    ''' </summary>
    Public Sub WWZIndicatorFromDGV(ByVal Redraw As Boolean)
        MarkerUpdate()
        If Redraw Then PlotView1.InvalidatePlot(False)
    End Sub

    ''' <summary>
    ''' Draws the indicator at the point chosen in the table; an open phase diagram of this window
    ''' follows its frequency.
    ''' </summary>
    Public Sub WWZIndicatorDraw(ByVal Redraw As Boolean)
        WWZIndicatorFromDGV(Redraw)
        If WWZIndicatorVisible AndAlso PhaseWinFormVisible Then
            PhaseWinForm.SetNewTitle()
            PhaseWinForm.DisplayPhaseCurves(True)
        End If
    End Sub

#End Region

#Region "Tool windows"

    Private Sub PerWinPropertiesToolStripButton_Click(sender As Object, e As EventArgs) Handles PerWinPropertiesToolStripButton.Click
        Try
            If PerWinPropertiesFormVisible Then
                PerWinPropertiesForm.BringToFront()
                Exit Sub
            End If
            PerWinPropertiesForm = New WWZPerWinPropertiesForm
            PerWinPropertiesForm.LoadProperties(Me)
            PerWinPropertiesForm.Show()
            Base.SetWindowPlacement(Me, PerWinPropertiesForm, Base.eWindowPlacementMethod.cTopRightPlacement)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub InfoToolStripButton_Click(sender As Object, e As EventArgs) Handles InfoToolStripButton.Click
        Try
            If PerWinInfoFormVisible Then
                PerWinInfoForm.BringToFront()
                Exit Sub
            End If
            PerWinInfoForm = New PerWinInfoForm
            PerWinInfoForm.InitWWZPerInfo(Me)
            PerWinInfoForm.Show()
            Base.SetWindowPlacement(Me, PerWinInfoForm, Base.eWindowPlacementMethod.cTopRightPlacement)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The textual view of a WWZ window is the table of the WWZ maxima.
    ''' </summary>
    Private Sub TextualViewToolStripButton_Click(sender As Object, e As EventArgs) Handles TextualViewToolStripButton.Click
        Try
            If WWZMaxValuesFormVisible Then
                MaxValuesForm.BringToFront()
                Exit Sub
            End If
            MaxValuesForm = New WWZMaxValuesForm
            If Not MaxValuesForm.InitWWZMaxValuesForm(Me) Then MaxValuesForm.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ExportDataToFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToFileToolStripMenuItem.Click
        Try
            If WWZExportFormVisible Then
                ExportForm.BringToFront()
                Exit Sub
            End If
            ExportForm = New WWZExportForm
            ExportForm.PopulateWWZExportForm(Me)
            ExportForm.Show()
            Base.SetWindowPlacement(Me, ExportForm, Base.eWindowPlacementMethod.cTopRightPlacement)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub NotePadToolStripButton_Click(sender As Object, e As EventArgs) Handles NotePadToolStripButton.Click
        Try
            If StickyNoteFormVisible Then
                StickyNoteForm.BringToFront()
                Exit Sub
            End If
            StickyNoteForm = New StickyNote
            StickyNoteForm.ShowForm(Me)
            StickyNoteFormVisible = True
            StickyNoteForm.Show()
            If StickyNoteTop = 0 AndAlso StickyNoteLeft = 0 Then
                Base.SetWindowPlacement(Me, StickyNoteForm, Base.eWindowPlacementMethod.cTopRightPlacement)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closes the phase diagrams opened from this window.
    ''' </summary>
    Public Sub WWZ_Close_AllPhaseWindows()
        For Each PW As PhaseWindow In ParentObsWin.PhaseWins.ToList
            If PW.PhaseWinForm IsNot Nothing AndAlso PW.PhaseWinForm.InWWZPerWinMode AndAlso PW.PhaseWinForm.ParentWWZPerWinForm Is Me Then
                PW.PhaseWinForm.Close()
            End If
        Next
        PhaseWinFormVisible = False
    End Sub

#End Region

#Region "Images"

    ''' <summary>
    ''' The plot (map, axes, titles, colour bar). Drawn from PlotView1 at its place in the client
    ''' area and cut out, since Form.DrawToBitmap draws no child controls under Mono.
    ''' </summary>
    Public Function GetDataBitmap() As Bitmap
        Try
            Using Whole As New Bitmap(PlotView1.Right, PlotView1.Bottom)
                PlotView1.DrawToBitmap(Whole, PlotView1.Bounds)
                Return Whole.Clone(PlotView1.Bounds, Whole.PixelFormat)
            End Using
        Catch ex As Exception
            Base.LogException(ex, True)
            Return Nothing
        End Try
    End Function

    Private Sub CopyImageToClipboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyImageToClipboardToolStripMenuItem.Click
        Try
            Using Bmp As Bitmap = GetDataBitmap()
                Clipboard.SetDataObject(Bmp, True)
            End Using
            MsgBox(LPCMsgBoxText(eMsgBoxText.cText_WindowImageCopiedToClipboard))
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

#End Region

#Region "Layout"

    ''' <summary>
    ''' Reads the window's own values from the layout file, in the order SaveLayoutWWZPerWinForm
    ''' writes them (the reader stands in the window's section, after the PerWindow values).
    ''' </summary>
    Public Sub InitializeFromLayout(ByVal ObsWin As ObsWindow, ByVal PerWin As PerWindow)
        Try
            ParentObsWin = ObsWin
            ParentPerWin = PerWin
            LayoutLoaded = True
            Left = CInt(Val(ReadLayout(NameOf(Left))))
            Top = CInt(Val(ReadLayout(NameOf(Top))))
            Width = CInt(Val(ReadLayout(NameOf(Width))))
            Height = CInt(Val(ReadLayout(NameOf(Height))))
            ReadLabelLayout(TitleLabel)
            ReadLabelLayout(XAxisLabel)
            ReadLabelLayout(YAxisLabel)
            ReadLabelLayout(ZAxisLabel)
            ToolStrip1.Visible = CBool(ReadLayout(NameOf(ToolStrip1)))
            BackColor = Color.FromArgb(CInt(Val(ReadLayout(NameOf(BackColor)))))
            PlotView1.BackColor = BackColor
            ChartAreaBackColor = Color.FromArgb(CInt(Val(ReadLayout(NameOf(ChartAreaBackColor)))))
            HeatMapColorPaletteName = ReadLayout(NameOf(HeatMapColorPaletteName))
            ZoomJDMin = Val(ReadLayout(NameOf(ZoomJDMin)))
            ZoomJDMax = Val(ReadLayout(NameOf(ZoomJDMax)))
            ZoomPeriodMin = Val(ReadLayout(NameOf(ZoomPeriodMin)))
            ZoomPeriodMax = Val(ReadLayout(NameOf(ZoomPeriodMax)))
            WWZIndicatorVisible = CBool(ReadLayout(NameOf(WWZIndicatorVisible)))
            WWZIndicatorTime = Val(ReadLayout(NameOf(WWZIndicatorTime)))
            WWZIndicatorFreq = Val(ReadLayout(NameOf(WWZIndicatorFreq)))
            WWZIndicatorColor = Color.FromArgb(CInt(Val(ReadLayout(NameOf(WWZIndicatorColor)))))
            WWZIndicatorLineStyle = CType(CInt(Val(ReadLayout(NameOf(WWZIndicatorLineStyle)))), ChartDashStyle)
            WWZIndicatorLineWidth = CDec(Val(ReadLayout(NameOf(WWZIndicatorLineWidth))))
            StickyNoteFormVisible = CBool(ReadLayout(NameOf(StickyNoteFormVisible)))
            StickyNoteRichTB.Rtf = ReadLayout(NameOf(StickyNoteRichTB))
            StickyNoteLeft = CInt(Val(ReadLayout(NameOf(StickyNoteLeft))))
            StickyNoteTop = CInt(Val(ReadLayout(NameOf(StickyNoteTop))))
            StickyNoteWidth = CInt(Val(ReadLayout(NameOf(StickyNoteWidth))))
            StickyNoteHeight = CInt(Val(ReadLayout(NameOf(StickyNoteHeight))))
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes what InitializeFromLayout reads, in the same order, into the open section of the
    ''' layout file (after the PerWindow values of this window).
    ''' </summary>
    Public Sub SaveLayoutWWZPerWinForm()
        With Belreno.LayoutFileWriter
            .WriteXmValue(NameOf(Left), Left)
            .WriteXmValue(NameOf(Top), Top)
            .WriteXmValue(NameOf(Width), Width)
            .WriteXmValue(NameOf(Height), Height)
            For Each TitleLbl As Label In {TitleLabel, XAxisLabel, YAxisLabel, ZAxisLabel}
                .WriteXmValue(TitleLbl.Name & "Text", TitleLbl.Text)
                .WriteXmValue(TitleLbl.Name & "Visible", TitleLbl.Visible)
                .WriteXmValue(TitleLbl.Name & "Font", New FontConverter().ConvertToInvariantString(TitleLbl.Font))
                .WriteXmValue(TitleLbl.Name & "ForeColor", TitleLbl.ForeColor.ToArgb)
            Next
            .WriteXmValue(NameOf(ToolStrip1), ToolStrip1.Visible)
            .WriteXmValue(NameOf(BackColor), BackColor.ToArgb)
            .WriteXmValue(NameOf(ChartAreaBackColor), ChartAreaBackColor.ToArgb)
            .WriteXmValue(NameOf(HeatMapColorPaletteName), HeatMapColorPaletteName)
            .WriteXmValue(NameOf(ZoomJDMin), ZoomJDMin)
            .WriteXmValue(NameOf(ZoomJDMax), ZoomJDMax)
            .WriteXmValue(NameOf(ZoomPeriodMin), ZoomPeriodMin)
            .WriteXmValue(NameOf(ZoomPeriodMax), ZoomPeriodMax)
            .WriteXmValue(NameOf(WWZIndicatorVisible), WWZIndicatorVisible)
            .WriteXmValue(NameOf(WWZIndicatorTime), WWZIndicatorTime)
            .WriteXmValue(NameOf(WWZIndicatorFreq), WWZIndicatorFreq)
            .WriteXmValue(NameOf(WWZIndicatorColor), WWZIndicatorColor.ToArgb)
            .WriteXmValue(NameOf(WWZIndicatorLineStyle), CInt(WWZIndicatorLineStyle))
            .WriteXmValue(NameOf(WWZIndicatorLineWidth), WWZIndicatorLineWidth)
            .WriteXmValue(NameOf(StickyNoteFormVisible), StickyNoteFormVisible)
            .WriteXmValue(NameOf(StickyNoteRichTB), StickyNoteRichTB.Rtf)
            .WriteXmValue(NameOf(StickyNoteLeft), StickyNoteLeft)
            .WriteXmValue(NameOf(StickyNoteTop), StickyNoteTop)
            .WriteXmValue(NameOf(StickyNoteWidth), StickyNoteWidth)
            .WriteXmValue(NameOf(StickyNoteHeight), StickyNoteHeight)
        End With
    End Sub

    Private Sub ReadLabelLayout(ByVal TitleLbl As Label)
        TitleLbl.Text = ReadLayout(TitleLbl.Name & "Text")
        TitleLbl.Visible = CBool(ReadLayout(TitleLbl.Name & "Visible"))
        TitleLbl.Font = CType(New FontConverter().ConvertFromInvariantString(ReadLayout(TitleLbl.Name & "Font")), Font)
        TitleLbl.ForeColor = Color.FromArgb(CInt(Val(ReadLayout(TitleLbl.Name & "ForeColor"))))
    End Sub

    Private Function ReadLayout(ByVal Name As String) As String
        Return Belreno.LayoutFileReader.ReadProperty(Name)
    End Function

    ''' <summary>
    ''' Shows the window read by InitializeFromLayout at its stored place and size.
    ''' </summary>
    Public Sub ShowFromLayout()
        Dim Bounds As Rectangle = New Rectangle(Left, Top, Width, Height)
        Show()
        Me.Bounds = Bounds
    End Sub

#End Region

End Class
