' Shows one periodogram in an MDI child window. A Chart control holds a single ChartArea, and tick
' labels, title labels and a mouse readout are laid out around it by hand. Axis ranges come from
' the overshoot values of ParentPerWin. RefreshGraphicForm sizes the chart, applies the range,
' adds the grid as point pairs in GridSerie and places the tick labels; the curve, cursors, peaks
' and overlays are drawn on the Graphics stored by Chart1_Paint, so RefreshChart redraws them by
' invalidating the chart. Under UnitIsTime the X axis holds periods and frequencies are inverted
' before drawing. The mouse handlers share the Dragging flags and RectStart coordinates to choose
' between moving a cursor and zooming to a dragged rectangle, and each companion tool window is
' tracked by a reference plus a Visible flag.
Option Compare Text

Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>Form per creare una finestra periodogramma relativa a un 
''' ObsWindowForm.</summary>
Public Class PerWindowForm

    ''' <summary>Riferimento alla ObsWindow cui fa capo la PerWinForm</summary>
    Public ParentObsWin As ObsWindow
    ''' <summary>Riferimento alla PerWindow che stiamo mostrando in questa
    ''' form</summary>
    Public ParentPerWin As PerWindow
    ''' <summary>Chart usato per il grafico</summary>
    Public WithEvents Chart1 As New Chart
    ''' <summary>Chart area usata per il grafico</summary>
    Private ChartArea As New ChartArea
    ''' <summary>Graphics usato per il grafico</summary>
    Private Graphics As Graphics
    ''' <summary>Serie dati usata per il disegno della griglia.</summary>
    Private GridSerie As New Series
    ''' <summary>Indice della GridSerie all'interno della Chart1.Series.</summary>
    Private GridSerieIndex As Integer = 0
    ''' <summary>Serie dati aggiunta al Chart1 oltre a quella della griglia.</summary>
    Private DataSerie As New Series
    ''' <summary>Colore di backcolor del chart e della form.</summary>
    Public ChartAreaBackColor As Color = Color.FromArgb(255, 240, 240, 240)
    ''' <summary>Colore di default degli elementi testuali sopra al
    ''' grafico.</summary>
    Public MouseLabelDefaultColor As Color = Color.Blue
    ''' <summary>Margine</summary>
    Private Const DefaultChart_Left As Integer = 2
    ''' <summary>Margine</summary>
    Private Const DefaultChart_Top As Integer = 2
    ''' <summary>Margine</summary>
    Private Const DefaultChart_Right As Integer = 2
    ''' <summary>Margine</summary>
    Private Const DefaultChart_Bottom As Integer = 2
    ''' <summary>Colore della griglia.</summary>
    Public GridColor As Color = Color.LightGray
    ''' <summary>Lunghezza delle linee verticali del grid, espressa
    ''' in percentuale dell'estensione dell'asse Y.
    ''' Il valore di default è 50 %
    ''' </summary>
    Public GridLengthXAxis As Integer = 50
    ''' <summary>Lunghezza delle linee orizzontali del grid, espressa
    ''' in percentuale dell'estensione dell'asse X.
    ''' Il valore di default è 50 %
    ''' </summary>
    Public GridLengthYAxis As Integer = 50
    ''' <summary>Larghezza linea del grid</summary>
    Public GridLineWidth As Short = 1
    ''' <summary>Stile linea del grid</summary>
    Public GridLineStyle As ChartDashStyle = ChartDashStyle.Dot
    ''' <summary>Colore del margin cursor</summary>
    Public MarginCursorColor As Color = Color.Lime
    ''' <summary>Larghezza della linea del margin cursors</summary>
    Public MarginCursorLineWidth As Short = 2
    ''' <summary>Stile della linea del margin cursor</summary>
    Public MarginCursorLineStyle As ChartDashStyle = ChartDashStyle.Dash
    ''' <summary>Frequenza dell'extremum cursor</summary>
    Public ExtremumCursorFreq As Double
    ''' <summary>Errore sulla frequenza dell'extremum cursor</summary>
    Public ExtremumCursorFreqErr As Double
    ''' <summary>Colore del cursore ad extremum</summary>
    Public ExtremumColor As Color = Color.Red
    ''' <summary>Larghezza della linea del cursore ad extremum</summary>
    Public ExtremumLineWidth As Short = 2
    ''' <summary>Stile della linea del cursore ad extremum</summary>
    Public ExtremumLineStyle As ChartDashStyle = ChartDashStyle.Dash
    ''' <summary>Valore della frequenza del frequency indicator.</summary>
    Public FrequencyIndicatorFreq As Double
    ''' <summary>Frequency indicator on/off</summary>
    Public FrequencyIndicatorVisible As Boolean
    ''' <summary>Colore del frequency indicator</summary>
    Public FrequencyIndicatorColor As Color = Color.Blue
    ''' <summary>Larghezza della linea del frequency indicator </summary>
    Public FrequencyIndicatorLineWidth As Short = 2
    ''' <summary>Stile della linea del frequency indicator</summary>
    Public FrequencyIndicatorLineStyle As ChartDashStyle = ChartDashStyle.Dot
    ''' <summary>Valore di default del DataPicture_Left</summary>
    Private DataPictureDefaultLeft As Integer = Base.ScaleX(60)

    'Font usato per la label del title della form
    Private TitleLabelFont As Font = New Font("", 11, FontStyle.Bold)

    ''' <summary>Titolo dell'asse X default</summary>
    Public XAxisTitleLabelPrefix As String = ""
    ''' <summary>Titolo dell'asse Y default</summary>
    Public YAxisTitleLabelPrefix As String = ""
    ''' <summary>Titolo dell'asse X nel caso 2DWWZ</summary>
    Public WWZXAxisTitleLabelPrefix As String
    ''' <summary>Titolo dell'asse Y nel caso 2DWWZ</summary>
    Public WWZYAxisTitleLabelPrefix As String
    ''' <summary>Label per il titolo dell'asse Y (ruotata)</summary>
    Public WithEvents YAxisTitleLabel As New RotatedText
    ''' <summary>Larghezza iniziale dell'YAxisTitleLabel.</summary>
    Private YAxisTitleLabelWidth As Integer = Base.ScaleY(40)
    ''' <summary>Numero massimo di tick labels su ciascun asse.</summary>
    Private Const MaxTickLabels As Integer = 20
    ''' <summary>Labels che mostrano il valore dei tick sull'asse X</summary>
    Private XTickLabel(MaxTickLabels) As Label
    ''' <summary>Labels che mostrano il valore dei tick sull'asse Y</summary>
    Private YTickLabel(MaxTickLabels) As Label
    ''' <summary>TRUE se stiamo caricando la Form, FALSE altrimenti.</summary>
    Private PerWinFormLoading As Boolean = False

    ''' <summary>Left della PerWinForm appena creata</summary>
    Public PerWinFormLeft As Integer
    ''' <summary>Top della PerWinForm appena creata</summary>
    Public PerWinFormTop As Integer

    ''' <summary>
    ''' The two margin cursors bound the range passed to the extremum search in
    ''' ExtremumToolStripButton_Click. Their Freq fields hold X-axis values read from the pixel
    ''' column by FindMouseLabelValueofX, so under UnitIsTime they are periods, not frequencies.
    ''' AbilitiesControl keeps the extremum button disabled until both cursors are visible.
    ''' </summary>
    Public LeftMarginCursorVisible As Boolean
    Public RightMarginCursorVisible As Boolean
    Public LeftMarginCursorFreq As Double
    Public RightMarginCursorFreq As Double
    ''' <summary>
    ''' Set from the result of the extremum search. UnsetExtremumCursor clears it whenever a margin
    ''' cursor is removed or dragged, and DrawExtremumCursor draws nothing while either margin
    ''' cursor is hidden.
    ''' </summary>
    Public ExtremumCursorVisible As Boolean = False
    ''' <summary>
    ''' Last pointer position seen by Chart1_MouseMove. A move event that reports the same point is
    ''' ignored, so repeated events cause no extra repaint or readout update.
    ''' </summary>
    Private LastMouseX As Integer
    Private LastMouseY As Integer
    ''' <summary>
    ''' Each companion window below is paired with a Visible flag. The toolbar handlers test the
    ''' flag to bring an open window to the front instead of creating a second one, and FormClosing
    ''' closes every window whose flag is set. This form sets only the sticky note flag and, on one
    ''' path, the CLEANest flag; it only reads the others.
    ''' </summary>
    Public PerWinPropertiesForm As PerWinPropertiesForm
    Public PerWinPropertiesFormVisible As Boolean
    Public PeriodAnalysisProgressForm As PeriodAnalysisProgressForm
    Public PeriodAnalysisProgressFormVisible As Boolean = False

    ''' <summary>
    ''' Pen settings that DrawPeaks uses for the curve of an ordinary periodogram; a 2D WWZ
    ''' periodogram uses WWZPeriodLineColor and WWZPeriodLineSize instead.
    ''' </summary>
    Public PeriodLineColor As Color = Color.Black
    Public PeriodLineSize As Integer = 1

    ''' <summary>Colore della WWZ Periodlines</summary>
    Public WWZPeriodLineColor As Color = Color.Blue
    ''' <summary>Size della WWZ Periodlines</summary>
    Public WWZPeriodLineSize As Integer = 3

    ''' <summary>Linea della confidenza del detection al FAP pari a 10 %, nel 
    ''' caso del Floating mean periodgram</summary>
    Public GLS_FAP10LineColor As Color = Color.Orange
    ''' <summary>Linea della confidenza del detection al FAP pari a 10 %, nel 
    ''' caso del Floating mean periodgram</summary>
    Public GLS_FAP10LineWidth As Integer = 2
    ''' <summary>Linea della confidenza del detection al FAP pari a 10 %, nel 
    ''' caso del Floating mean periodgram</summary>
    Public GLS_FAP10LineStyle As ChartDashStyle = ChartDashStyle.Dash
    ''' <summary>Linea della confidenza del detection al FAP pari a 5 %, nel 
    ''' caso del Floating mean periodgram</summary>
    Public GLS_FAP5LineColor As Color = Color.LimeGreen
    ''' <summary>Linea della confidenza del detection al FAP pari a 5 %, nel 
    ''' caso del Floating mean periodgram</summary>
    Public GLS_FAP5LineWidth As Integer = 2
    ''' <summary>Linea della confidenza del detection al FAP pari a 5 %, nel 
    ''' caso del Floating mean periodgram</summary>
    Public GLS_FAP5LineStyle As ChartDashStyle = ChartDashStyle.Dash
    ''' <summary>Linea della confidenza del detection al FAP pari a 1 %, nel 
    ''' caso del Floating mean periodgram</summary>
    Public GLS_FAP1LineColor As Color = Color.Red
    ''' <summary>Linea della confidenza del detection al FAP pari a 1 %, nel 
    ''' caso del Floating mean periodgram</summary>
    Public GLS_FAP1LineWidth As Integer = 2
    ''' <summary>Linea della confidenza del detection al FAP pari a 1 %, nel 
    ''' caso del Floating mean periodgram</summary>
    Public GLS_FAP1LineStyle As ChartDashStyle = ChartDashStyle.Dash

    ''' <summary>ProminentPeriodsForm. Usata per le varie periodicità della PerWin </summary>
    Public ProminentPeriodsForm As ProminentPeriodsForm
    ''' <summary>ProminentPeriodsFormVisible. Usata per le varie periodicità 
    ''' della PerWin </summary>
    Public ProminentPeriodsFormVisible As Boolean = False

    Public PreWhiteningForm As PreWhiteningForm
    Public PreWhiteningFormVisible As Boolean = False

    ''' <summary>Form per il calcolo del significato della periodicità della 
    ''' PerWin</summary>
    Public PeriodSignificanceForm As PeriodSignificanceForm
    ''' <summary>Form Per il calcolo del significato della periodicità della 
    ''' PerWin visibile o no</summary>
    Public PeriodSignificanceFormVisible As Boolean = False

    Public PerWinTextualViewFormVisible As Boolean = False
    Public PerWinTextualViewForm As PerWinTextualViewForm

    ''' <summary>
    ''' State of the sticky note window. When StickyNoteTop and StickyNoteLeft are both zero,
    ''' NotePadToolStripButton_Click places the note at the top right of this window; otherwise no
    ''' placement is applied here.
    ''' </summary>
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

    Public PerWinInfoForm As PerWinInfoForm
    Public PerWinInfoFormVisible As Boolean

    ''' <summary>
    ''' ExportFormVisible also disables the export entry of the shared right-click menu while an
    ''' export window is open.
    ''' </summary>
    Public ExportForm As PerWinExportForm
    Public ExportFormVisible As Boolean

    ''' <summary>
    ''' DrawFrequencyIndicator reloads this window each time the frequency cursor is drawn, and
    ''' UnsetFrequencyCursor closes it when the cursor is removed.
    ''' </summary>
    Public FreqCursorValueForm As FrequencyCursorValueForm
    Public FreqCursorValueFormVisible As Boolean

    ''' <summary>
    ''' Phase window built at the frequency cursor by CreatePeriodAtFrequencyCursor. Setting or
    ''' dragging the cursor switches off its mean curve and refreshes its info window.
    ''' </summary>
    Public PhaseWinForm As PhaseWindowForm
    Public PhaseWinFormVisible As Boolean

    ''' <summary>
    ''' The CLEANest workbench button is shown only for the CLEANest method (see AbilitiesControl).
    ''' A hidden workbench that reports DGV_Initialized is shown again instead of being rebuilt.
    ''' </summary>
    Public CLEANestWBForm As CLEANestWBForm
    Public CLEANestWBFormVisible As Boolean

    ''' <summary>
    ''' Read by ProposePerWinCloneName when it builds the proposed name of a new periodogram.
    ''' </summary>
    Public IsPreWhitened As Boolean = False

    ''' <summary>
    ''' Pen for the vertical markers that DrawProminentPeaks draws from the bottom of the data area
    ''' up to the power of each visible entry of PeakMatrix.
    ''' </summary>
    Public PeaksColor As Color = Color.Blue
    Public PeaksLineStyle As ChartDashStyle = ChartDashStyle.Solid
    Public PeaksLineWidth As Integer = 2

    'Blocca il ridisegno della PerWindow.
    Public PreventRedraw As Boolean = False

    ''' <summary>
    ''' Opened by a double click near the frequency cursor and placed centred on this window.
    ''' </summary>
    Public PeriodInputForm As PerWinPeriodInputForm
    Public PeriodInputFormVisible As Boolean

    ''' <summary>
    ''' Selects which margin cursor a draw, unset or drag applies to. DraggingMarginCursorNumber
    ''' keeps the cursor picked on mouse down.
    ''' </summary>
    Private Enum MarginCursors
        Left = 1
        Right = 2
    End Enum

    ''' <summary>
    ''' Size and position the window returns to after the custom maximize and after a minimize.
    ''' SetPerWinSizeAndPosition records them and RestorePerWinSizeAndPosition applies them.
    ''' </summary>
    Private PerWinFormUnresizedWidth As Integer
    Private PerWinFormUnresizedHeight As Integer
    Private PerWinFormUnresizedTop As Integer
    Private PerWinFormUnresizedLeft As Integer
    ''' <summary>
    ''' PerWinFormHasBeenSetToMaximizedState marks that the window fills the MDI client area through
    ''' the custom maximize in PerWindowForm_Resize, so the next maximize request restores it.
    ''' PerWinFormResizingIsProgrammatic makes that handler ignore the resize events its own size
    ''' and state changes raise.
    ''' </summary>
    Private PerWinFormHasBeenSetToMaximizedState As Boolean = False
    Private PerWinFormHasBeenSetToMinimizedState As Boolean = False
    Private PerWinFormResizingIsProgrammatic As Boolean = False
    ''' <summary>Bordo destro delle labels dei tick sull'asse Y.</summary>
    Private YTickLabelsRight As Integer
    ''' <summary>
    ''' Pointer position at the last left press on Chart1. It is the fixed corner of a zoom
    ''' rectangle, and Chart1_MouseUp compares the release point with it to tell a click from a
    ''' drag.
    ''' </summary>
    Private RectStartX As Integer
    Private RectStartY As Integer
    ''' <summary>
    ''' Chart1_MouseDown sets one of these flags on a left press, Chart1_MouseMove and Chart1_Paint
    ''' branch on them, and Chart1_MouseUp clears them.
    ''' </summary>
    Private DraggingRectSelection As Boolean = False
    Private DraggingMarginCursor As Boolean = False
    Private DraggingMarginCursorNumber As MarginCursors
    Private DraggingFrequencyCursor As Boolean = False
    ''' <summary>
    ''' Pixels kept between the end of a zoom rectangle and the right and bottom edges of the data
    ''' area; ManageRectangleSelection applies it.
    ''' </summary>
    Private RectSelectionMargin As Integer = 1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs when the form loads. It attaches the form to the main MDI form, sets a default size
    ''' unless a saved layout is loading, scales the toolbar, and then performs the first layout and
    ''' draw. PerWinFormLoading blocks PerWindowForm_Resize during these steps. The Catch clears the
    ''' flag as well, so an exception does not leave resizing blocked.
    ''' </summary>
    Private Sub PerWindowForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            PerWinFormLoading = True
            Me.MdiParent = My.Forms.Belreno

            ' While a saved layout is loading, its own code sets position and size. Otherwise the
            ' window gets a scaled default of 560 by 350, and that becomes the remembered
            ' unresized size.
            If ParentObsWin.LoadLayoutOngoing = False Then

                PerWinFormUnresizedTop = Me.Top
                PerWinFormUnresizedLeft = Me.Left
                Me.Width = Base.ScaleX(560)
                Me.Height = Base.ScaleY(350)
                PerWinFormUnresizedHeight = Me.Height
                PerWinFormUnresizedWidth = Me.Width

            End If

            ' Fixes the toolbar height and icon size to the display scale. AutoSize is turned off
            ' so the toolbar keeps the height set here.
            Dim NewToolStripIconSize As Integer = Base.ScaleIconSize(18)
            Me.ToolStrip1.Height = Base.ScaleY(30)
            Me.ToolStrip1.AutoSize = False
            Me.ToolStrip1.ImageScalingSize = New Size(NewToolStripIconSize,
                                                      NewToolStripIconSize)

            'Avvio del Sub che disegna tutti gli elementi della finestra grafica
            Me.Show()
            Me.BringToFront()
            ' SetupGraphicForm and RefreshGraphicForm run after Show, so the ClientSize they use
            ' to size the chart and place the labels is that of the displayed window.
            SetupGraphicForm()
            RefreshGraphicForm(False)

            PerWinFormLoading = False

        Catch ex As Exception
            PerWinFormLoading = False
            Base.LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' Closes each companion window whose Visible flag is set and asks the parent observation
    ''' window to redraw. It then removes this periodogram from ParentObsWin.PerWins and releases
    ''' the drawing objects. Exceptions are swallowed, so a failure here does not cancel the close.
    ''' </summary>
    Private Sub PerWindowForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try

            If PeriodAnalysisProgressFormVisible Then
                PeriodAnalysisProgressForm.Close()
            End If

            If PerWinPropertiesFormVisible Then
                PerWinPropertiesForm.Close()
            End If

            If ProminentPeriodsFormVisible Then
                ProminentPeriodsForm.Close()
            End If

            If PreWhiteningFormVisible Then
                PreWhiteningForm.Close()
            End If

            If PeriodSignificanceFormVisible Then
                PeriodSignificanceForm.Close()
            End If

            If PerWinTextualViewFormVisible Then
                PerWinTextualViewForm.Close()
            End If

            If StickyNoteFormVisible Then
                StickyNoteForm.Close()
            End If

            If PerWinInfoFormVisible Then
                PerWinInfoForm.Close()
            End If

            If ExportFormVisible Then
                ExportForm.Close()
            End If

            If FreqCursorValueFormVisible Then
                FreqCursorValueForm.Close()
            End If

            If CLEANestWBFormVisible Then
                CLEANestWBForm.Close()
            End If

            If PhaseWinFormVisible Then
                PhaseWinForm.Close()
            End If

            If PeriodInputFormVisible Then
                PeriodInputForm.Close()
            End If

            RefreshFormsData()

            ' The predicate matches on key, so every entry that shares ParentPerWin's key is
            ' removed, duplicates included.
            ParentObsWin.PerWins.RemoveAll(Function(pw) pw.Key = ParentPerWin.Key)

            Graphics.Dispose()
            Chart1.Dispose()
            TitleLabelFont.Dispose()

            MyBase.Dispose()

            Base.ReleaseMemory()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub PerWindowForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Records the current size and position as the state RestorePerWinSizeAndPosition returns to.
    ''' A value of -100 for mTop or mLeft means "keep the current coordinate"; any other value
    ''' overrides it, so a caller can store a position the window does not have yet. Nothing is
    ''' recorded before ParentPerWin is set or while a layout is loading.
    ''' </summary>
    Public Sub SetPerWinSizeAndPosition(Optional ByVal mTop As Integer = -100,
                                        Optional ByVal mLeft As Integer = -100)

        If IsNothing(ParentPerWin) OrElse ParentPerWin.LoadLayoutOngoing Then
            Exit Sub
        End If

        PerWinFormUnresizedWidth = Me.Width
        PerWinFormUnresizedHeight = Me.Height
        PerWinFormUnresizedLeft = Me.Left
        PerWinFormUnresizedTop = Me.Top
        If Not mTop = -100 Then
            PerWinFormUnresizedTop = mTop
        End If
        If Not mLeft = -100 Then
            PerWinFormUnresizedLeft = mLeft
        End If

    End Sub

    ''' <summary>
    ''' Applies the stored size and position. PerWindowForm_Resize sets
    ''' PerWinFormResizingIsProgrammatic around its calls to this method, so the resize events
    ''' raised here are not handled again.
    ''' </summary>
    Public Sub RestorePerWinSizeAndPosition()
        Me.Width = PerWinFormUnresizedWidth
        Me.Height = PerWinFormUnresizedHeight
        Me.Left = PerWinFormUnresizedLeft
        Me.Top = PerWinFormUnresizedTop

    End Sub

    ''' <summary>
    ''' Replaces the standard maximize and minimize behaviour. Maximize stretches the window over
    ''' the MDI client area but keeps it in Normal state, and a second maximize restores it. Coming
    ''' back from minimized restores the remembered size, and a plain resize is clamped to a minimum
    ''' and recorded. Every handled path ends with a full relayout.
    ''' </summary>
    Private Sub PerWindowForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try

            If PerWinFormLoading OrElse
                PerWinFormResizingIsProgrammatic Then
                Exit Sub
            End If

            If IsNothing(ParentPerWin) OrElse
                ParentPerWin.LoadLayoutOngoing Then
                Exit Sub
            End If

            ' If this code already stretched the window, the maximize request acts as a restore
            ' toggle; otherwise the window is stretched now.
            If Me.WindowState = FormWindowState.Maximized Then

                If PerWinFormHasBeenSetToMaximizedState Then
                    PerWinFormHasBeenSetToMaximizedState = False
                    PerWinFormResizingIsProgrammatic = True
                    Me.WindowState = FormWindowState.Normal
                    RestorePerWinSizeAndPosition()
                    PerWinFormResizingIsProgrammatic = False
                Else
                    ' The width is the MDI client width minus half a vertical scroll bar, plus a
                    ' scaled 5. Example: at a scale where Base.ScaleX(5) is 5, a client width of
                    ' 1200 with a 17-pixel scroll bar gives 1200 − 8.5 + 5 = 1196.5, which CInt
                    ' rounds to 1196.
                    Me.Width = CInt(My.Forms.Belreno.ClientSize.Width -
                                    SystemInformation.VerticalScrollBarWidth / 2 +
                                    Base.ScaleX(5))
                    ' The height leaves out the main toolbar, the menu strip and half a scroll bar
                    ' height, then adds Base.ScaleY(5).
                    Me.Height = CInt(My.Forms.Belreno.ClientSize.Height -
                                     My.Forms.Belreno.ToolStrip1.Height -
                                     My.Forms.Belreno.MenuStrip1.Height -
                                     SystemInformation.HorizontalScrollBarHeight / 2 +
                                     Base.ScaleY(5))
                    ' Top-left corner of the MDI client area.
                    Me.Left = 0
                    Me.Top = 0

                    ' WindowState goes back to Normal while the programmatic flag is set, so this
                    ' handler ignores the resulting resize. The window keeps its stretched size,
                    ' and the flag records that it counts as maximized.
                    PerWinFormHasBeenSetToMaximizedState = True
                    PerWinFormResizingIsProgrammatic = True
                    Me.WindowState = FormWindowState.Normal
                    PerWinFormResizingIsProgrammatic = False
                End If

            ElseIf Me.WindowState = FormWindowState.Minimized Then
                ' Minimizing drops any custom-maximized state, so the next restore returns to the
                ' remembered normal size rather than the stretched one.
                If PerWinFormHasBeenSetToMaximizedState Then
                    PerWinFormHasBeenSetToMaximizedState = False
                End If
                PerWinFormHasBeenSetToMinimizedState = True
            Else
                'Form state is 'normal'
                If PerWinFormHasBeenSetToMinimizedState Then
                    ' Coming back from minimized: the remembered size and position are applied
                    ' with this handler suppressed, so they are not overwritten by the
                    ' intermediate sizes.
                    PerWinFormResizingIsProgrammatic = True
                    PerWinFormHasBeenSetToMinimizedState = False
                    RestorePerWinSizeAndPosition()
                    RestorePerWinSizeAndPosition()
                    PerWinFormResizingIsProgrammatic = False
                Else
                    ' A user resize is clamped to at least a scaled 500 by 270 pixels and then
                    ' recorded as the new unresized state.
                    Me.Width = CInt(Base.Maximum(Base.ScaleX(500), Me.Width))
                    Me.Height = CInt(Base.Maximum(Base.ScaleY(270), Me.Height))

                    SetPerWinSizeAndPosition()
                End If
                PerWinFormHasBeenSetToMaximizedState = False
                PerWinFormHasBeenSetToMinimizedState = False
            End If

            ' Every handled resize drops the old grid points and tick texts and lays the window
            ' out again, recomputing the chart dimensions (False).
            ClearGridAndTickLabels()
            RefreshGraphicForm(False)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' When the user finishes dragging the window's size or position, the final bounds become the
    ''' remembered unresized state.
    ''' </summary>
    Private Sub PerWindowForm_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        SetPerWinSizeAndPosition()
    End Sub

    ''' <summary>
    ''' Redraws after the axis range or the display parameters have changed. Passing
    ''' SkipSetFormDimensions = True keeps the current chart rectangle; False recomputes it from the
    ''' client area.
    ''' </summary>
    Public Sub RefreshFormForParameters(Optional SkipSetFormDimensions As Boolean = False)
        Try

            ' Base.set_wait_cursor(True) and Base.set_wait_cursor(False) bracket the redraw, and the Catch calls
            ' Base.set_wait_cursor(False) as well.
            Base.set_wait_cursor(True)

            ' Clearing comes first because the grid routines only append points to GridSerie.
            ' Without it the previous grid lines would stay on the chart.
            ClearGridAndTickLabels()

            RefreshGraphicForm(SkipSetFormDimensions)

            Base.set_wait_cursor(False)

        Catch ex As Exception
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Used by the full view button to show the whole periodogram again after a zoom.
    ''' </summary>
    Public Sub FullRefresh()
        Try

            Base.set_wait_cursor(True)

            ' Leaves zoom mode and resets the range through ParentPerWin.SetOvershootValuesToZoomValues. True keeps the
            ' current form layout.
            ParentPerWin.ZoomMode = False
            ParentPerWin.SetOvershootValuesToZoomValues()

            ClearGridAndTickLabels()

            RefreshGraphicForm(True)

            Base.set_wait_cursor(False)

        Catch ex As Exception
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>Restituisce l'immagine della form, ritagliata dei bordi e 
    ''' della barra del titolo e contornata da una linea nera.</summary>
    Public Function ToBitmap() As Bitmap
        Try

            ' The mouse label is hidden during the capture and restored afterwards, so the
            ' coordinate readout does not appear in the image.
            Dim MLVisibility As Boolean
            MLVisibility = Me.MouseLabel.Visible
            Me.MouseLabel.Visible = False

            Dim Bitmap1 As Bitmap
            Bitmap1 = New Bitmap(Me.Width, Me.Height)
            Me.DrawToBitmap(Bitmap1, New Rectangle(0, 0, Me.Width, Me.Height))
            Me.MouseLabel.Visible = MLVisibility

            Dim BorderWidth As Integer
            Dim TitleBarHeight As Integer
            Dim CroppedWidth As Integer
            Dim CroppedHeight As Integer

            ' The capture covers the whole window, frame included, so the frame width is cut from
            ' each side, and the caption, frame top and toolbar from the top. Example: with a
            ' 4-pixel frame, a 1-pixel border, a 23-pixel caption and a 30-pixel toolbar,
            ' TitleBarHeight is 1 + 4 + 23 + 30 = 58, and a 560-pixel-wide window gives a 560 − 2
            ' × 5 = 550-pixel image.
            BorderWidth = SystemInformation.FrameBorderSize.Width +
                            SystemInformation.BorderSize.Width
            TitleBarHeight = SystemInformation.BorderSize.Height +
                             SystemInformation.FrameBorderSize.Height +
                             SystemInformation.CaptionHeight +
                             Me.ToolStrip1.Height
            CroppedWidth = Me.Width - 2 * BorderWidth
            CroppedHeight = Me.Height - TitleBarHeight -
                            SystemInformation.BorderSize.Height -
                            SystemInformation.FrameBorderSize.Height

            Dim CropRect As New Rectangle(BorderWidth, TitleBarHeight,
                                          CroppedWidth, CroppedHeight)
            Dim CroppedImage As New Bitmap(CroppedWidth, CroppedHeight)
            ' Clone copies only the crop rectangle out of the full capture, which is then
            ' released. If the rectangle lies outside the bitmap, Clone throws, and the Catch
            ' leaves the function returning Nothing.
            CroppedImage = Bitmap1.Clone(CropRect, Bitmap1.PixelFormat)
            Bitmap1.Dispose()
            Dim G As Graphics
            G = System.Drawing.Graphics.FromImage(CroppedImage)

            'Contorno nero attorno all'immagine ritagliata.
            G.DrawLine(New Pen(Brushes.Black, 1),
                        New Point(0, 0),
                        New Point(CroppedWidth, 0))
            ' The right and bottom edges are drawn at CroppedWidth − 1 and CroppedHeight − 1, the
            ' last column and row inside the bitmap.
            G.DrawLine(New Pen(Brushes.Black, 1),
                        New Point(CroppedWidth - 1, 0),
                        New Point(CroppedWidth - 1, CroppedHeight))
            G.DrawLine(New Pen(Brushes.Black, 1),
                        New Point(CroppedWidth - 1, CroppedHeight - 1),
                        New Point(0, CroppedHeight - 1))
            G.DrawLine(New Pen(Brushes.Black, 1),
                        New Point(0, CroppedHeight),
                        New Point(0, 0))
            G.Dispose()
            ToBitmap = CroppedImage

        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Asks the parent observation window to redraw and activate. Handlers call it after changes
    ''' such as fonts, titles and colors.
    ''' </summary>
    Public Sub RefreshFormsData()

        ParentObsWin.RedrawAndActivate()

    End Sub

    ''' <summary>
    ''' One-time construction run from Load. It adds Chart1 to the form, creates the ChartArea all
    ''' the drawing code uses, sets up the axes and the rotated Y title, creates the tick label
    ''' controls and adds three series in a fixed order. Each Add method fetches its new series back
    ''' by index, so the index passed must equal the series' position in Chart1.Series.
    ''' </summary>
    Private Sub SetupGraphicForm()

        Try

            Me.Controls.Add(Chart1)

            Me.BackColor = ChartAreaBackColor

            TitleLabel.Font = TitleLabelFont

            Chart1.BackColor = ChartAreaBackColor

            ' The area added here replaces the one created by the field initializer, so the
            ' ChartArea field refers to the area actually inside Chart1.
            Chart1.ChartAreas.Add(New ChartArea)
            ChartArea = Chart1.ChartAreas(0)

            With ChartArea
                .BackColor = Color.White
                .BorderWidth = 1
                .BorderDashStyle = ChartDashStyle.Solid
                .BorderColor = Color.Black

                ' Manual layout: the area spans 99 % of the chart width and its full height, and
                ' the inner plot fills the area. Value-to-pixel conversion therefore covers the
                ' whole area with no automatic margins; DataPicture_Width uses the same 99 %.
                .Position.Auto = False
                .Position.X = 0
                .Position.Y = 0
                .Position.Width = 99
                .Position.Height = 100
                .InnerPlotPosition = New ElementPosition(0, 0, 100, 100)
            End With

            SetupXAxis()
            SetupYAxis()

            ' The Y title is drawn rotated by 270 degrees. It starts YAxisTitleLabelWidth tall and
            ' roughly centred vertically; AddYAxisTitleLabel later resizes it to the measured
            ' text.
            YAxisTitleLabel.RotationAngle = 270
            YAxisTitleLabel.QuadrantMode = True
            YAxisTitleLabel.Size = New Size(20, YAxisTitleLabelWidth)
            YAxisTitleLabel.Location = New Point(1, 1)
            YAxisTitleLabel.Text = ""
            YAxisTitleLabel.Left = Base.ScaleX(1)
            YAxisTitleLabel.Top = CInt(ClientSize.Height / 2 - YAxisTitleLabel.Width / 2 - YAxisTitleLabelWidth / 2)
            Me.Controls.Add(YAxisTitleLabel)

            ' Creates the twenty tick labels per axis, indexes 0 to 19, that the grid routines
            ' fill, place and hide.
            For Idx As Short = 0 To 19
                XTickLabel(Idx) = New Label
                Me.Controls.Add(XTickLabel(Idx))
                YTickLabel(Idx) = New Label
                Me.Controls.Add(YTickLabel(Idx))
            Next

            ' The order fixes the series indexes: the grid at GridSerieIndex (0), then the data
            ' series at 1 and the text series at 2.
            AddGridSerie(CShort(GridSerieIndex))
            AddPrimarySerie(1)
            AddTextSerie(2)

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>Aggiunge la serie principale.</summary>
    Private Sub AddPrimarySerie(ByVal SerieIndex As Short)
        ' The new series is appended and then fetched by SerieIndex. DataSerie is the series whose
        ' BorderWidth DataPicture_DrawWidth reads and writes.
        Chart1.Series.Add(New Series)
        DataSerie = Chart1.Series(SerieIndex)

        With DataSerie
            .ChartType = SeriesChartType.Line
            .Color = Color.Black
            .BorderWidth = 2
            .Name = "DataSerie"
        End With
    End Sub

    ''' <summary>Aggiunge una seconda serie con le stesse caratteristiche
    ''' della serie principale.</summary>
    Private Sub AddTextSerie(ByVal SerieIndex As Short)
        Chart1.Series.Add(New Series)
        ' DataSerie is reassigned here, so after SetupGraphicForm the field refers to the series
        ' at index 2, and DataPicture_DrawWidth applies to that one.
        DataSerie = Chart1.Series(SerieIndex)

        With DataSerie
            .ChartType = SeriesChartType.Line
            .Color = Color.Black
            .BorderWidth = 2
            .Name = "TextSerie"
        End With
    End Sub

    ''' <summary>Aggiunge la serie GridSerie.</summary>
    Private Sub AddGridSerie(ByVal SerieIndex As Short)
        ' GridSerie takes its style from the grid fields. The grid routines append point pairs to
        ' it, so it must exist before the first RefreshGraphicForm.
        Chart1.Series.Add(New Series)
        GridSerie = Chart1.Series(SerieIndex)

        With GridSerie
            .ChartType = SeriesChartType.Line
            .Color = GridColor
            .BorderDashStyle = GridLineStyle
            .BorderWidth = GridLineWidth
            .Name = "GridSerie"
        End With
    End Sub

    ''' <summary>Modifica le caratteristiche della GridSerie in seguito a 
    ''' modifiche nel pannello delle properties.</summary>
    Public Sub ModifyGridDistance()

        ' Restyles the grid series in place by GridSerieIndex. Points already added keep the
        ' per-point colors set by the grid routines until the next relayout rebuilds them.
        With Chart1.Series(GridSerieIndex)
            .Color = GridColor
            .BorderDashStyle = GridLineStyle
            .BorderWidth = GridLineWidth
        End With

    End Sub

    Private Sub SetupXAxis()
        Try

            ' The built-in major grid and tick marks are off; the grid lines come from GridSerie
            ' and the tick values from the XTickLabel and YTickLabel controls.
            With ChartArea.AxisX
                .Enabled = AxisEnabled.Auto
                .MajorGrid.Enabled = False
                .MajorTickMark.Enabled = False
                .IsReversed = False
            End With

            XAxisTitleLabel.Text = ""

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Private Sub SetupYAxis()
        Try

            With ChartArea.AxisY
                .IsReversed = False
                .Enabled = AxisEnabled.Auto
                .MajorGrid.Enabled = False
                .MajorTickMark.Enabled = False
            End With

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes a title for a new periodogram of the given method. It scans the observation
    ''' window's periodograms for titles of that method, strips the method and the observation
    ''' window title from each, reads what remains as a number, and proposes one more than the
    ''' highest. Periodograms of other methods are skipped. If a remainder is not numeric, CInt
    ''' throws and the Catch supplies the fallback result.
    ''' </summary>
    Public Function ProposePerWinCloneName(PeriodMethod As String) As String
        Try

            Dim PerWinsList As List(Of PerWindow)
            PerWinsList = ParentObsWin.PerWins

            Dim HighestPerWinNumber As Integer = 0
            Dim NewName As String

            For Each pl As PerWindow In PerWinsList

                ' A 3D WWZ periodogram keeps its title on WWZPerWinForm and is matched at the
                ' start of the title; other periodograms are matched on PerWinForm from character
                ' 10.
                If Not pl.Is3DWWZPerWin AndAlso
                    Mid(pl.PerWinForm.Text, 10, PeriodMethod.Length) = PeriodMethod Then

                    Dim tmp As String = Base.RemoveSubstrFrom(pl.PerWinForm.Text,
                                                 "" & PeriodMethod & "")

                    If InStr(pl.PerWinForm.Text, "", CompareMethod.Text) <> 0 Then
                        tmp = Base.RemoveSubstrFrom(tmp, "" & ParentObsWin.ObsWinForm.Text & "")
                    Else
                        tmp = Base.RemoveSubstrFrom(tmp, "" & ParentObsWin.ObsWinForm.Text)
                    End If

                    ' The text left after removing the method and the observation title is taken
                    ' as the window number.
                    Dim peakNumber As Integer = CInt(tmp.Trim)

                    HighestPerWinNumber = CInt(Base.Maximum(HighestPerWinNumber,
                                                        peakNumber))

                ElseIf pl.Is3DWWZPerWin AndAlso
                        Strings.Left(pl.WWZPerWinForm.Text, PeriodMethod.Length) = PeriodMethod Then

                    Dim tmp As String = Base.RemoveSubstrFrom(pl.WWZPerWinForm.Text,
                                                 PeriodMethod & "")
                    tmp = Base.RemoveSubstrFrom(tmp, "" & ParentObsWin.ObsWinForm.Text)

                    Dim peakNumber As Integer = CInt(tmp.Trim)

                    HighestPerWinNumber = CInt(Base.Maximum(HighestPerWinNumber,
                                                        peakNumber))
                End If
            Next

            ' Example: existing numbers 1 and 3 give 4; with no matching window the proposal uses
            ' 1.
            HighestPerWinNumber = HighestPerWinNumber + 1

            NewName = PeriodMethod & "" & HighestPerWinNumber & "" &
                      ParentObsWin.ObsWinForm.Text

            If IsPreWhitened Then
                NewName &= ""
            End If

            ProposePerWinCloneName = "" & NewName

        Catch ex As Exception
            ProposePerWinCloneName = ""
        End Try
    End Function

    ''' <summary>
    ''' Full relayout and redraw in a fixed order: chart size, axis range, Y grid and labels (which
    ''' record the labels' right edge), moving the chart right of those labels, X grid and labels
    ''' placed against that final left edge, then the directly drawn curve, overlays, extremum
    ''' cursor and mouse label. If the range fails IsChartDimensionsOvershootValid, the drawing
    ''' steps are skipped, but the title labels and toolbar states are still updated.
    ''' </summary>
    Public Sub RefreshGraphicForm(Optional SkipSetFormDimensions As Boolean = False)
        Try

            ' PreventRedraw returns before Base.set_wait_cursor(True), so this path needs no matching
            ' Base.set_wait_cursor(False). Every later exit goes through Base.set_wait_cursor(False), including the Catch.
            If PreventRedraw Then
                Exit Sub
            End If

            Base.set_wait_cursor(True)

            If Not SkipSetFormDimensions Then
                SetFormDimensions()
            End If
            ' The range is applied to the axes before the check, so the value-to-pixel conversions
            ' in the drawing steps use the current range.
            UpdatedAxis()
            If IsChartDimensionsOvershootValid() Then
                DrawYGridAndTickLabels()
                AdjustDataPictureLeft()
                DrawXGridAndTickLabels()

                ' Application.DoEvents processes pending messages before the direct drawing below.
                ' Those messages may include a Chart1 paint, which replaces the stored Graphics.
                Application.DoEvents()

                ' DrawPeaks creates Graphics with Chart1.CreateGraphics when none is stored. It
                ' runs before the overlays, which exit while Graphics is Nothing.
                DrawPeaks()
                DrawOverlays(False)
                DrawExtremumCursor()
                RepositionMouseLabel()
            End If
            RepositionLabels()
            AbilitiesControl()

            Base.set_wait_cursor(False)

        Catch ex As Exception
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Rejects ranges that cannot be drawn: a minimum above 9.99E+101 or a maximum below -9.99E+101
    ''' on either axis, an empty range (minimum equal to maximum), and infinite or NaN bounds. An
    ''' exception also counts as invalid. Example: X from 0.01 to 0.01 fails, while X from 0.01 to 2
    ''' with Y from 0 to 1 passes.
    ''' </summary>
    Private Function IsChartDimensionsOvershootValid() As Boolean
        Try

            Dim XAxisMin As Double = ParentPerWin.XAxisMinOvershootValue
            Dim XAxisMax As Double = ParentPerWin.XAxisMaxOvershootValue
            Dim YAxisMin As Double = ParentPerWin.YAxisMinOvershootValue
            Dim YAxisMax As Double = ParentPerWin.YAxisMaxOvershootValue

            If XAxisMin > 9.99E+101 OrElse XAxisMax < -9.99E+101 Then
                Return False
            End If

            If YAxisMin > 9.99E+101 OrElse YAxisMax < -9.99E+101 Then
                Return False
            End If

            If XAxisMin = XAxisMax OrElse YAxisMin = YAxisMax Then
                Return False
            End If

            If Double.IsInfinity(Abs(XAxisMin)) OrElse Double.IsInfinity(Abs(XAxisMax)) OrElse
                Double.IsInfinity(Abs(YAxisMin)) OrElse Double.IsInfinity(Abs(YAxisMax)) Then
                Return False
            End If

            If Double.IsNaN(XAxisMax) OrElse Double.IsNaN(XAxisMin) OrElse
                Double.IsNaN(YAxisMax) OrElse Double.IsNaN(YAxisMin) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sizes and places Chart1 through the DataPicture properties. The left edge is
    ''' DataPictureDefaultLeft, the top sits below the toolbar and title when they are shown, the
    ''' width runs to the right client edge, and the height stops above the X tick row and mouse
    ''' label. The first Try only checks that the tick labels exist, so nothing happens before
    ''' SetupGraphicForm has created them.
    ''' </summary>
    Private Sub SetFormDimensions()
        Try
            Dim FirstTickLabelHeight As Integer = XTickLabel(0).Height
        Catch ex As Exception
            Exit Sub
        End Try

        Try

            If IsNothing(XTickLabel) Then
                Exit Sub
            End If

            DataPicture_Left = DataPictureDefaultLeft
            DataPicture_Top = Base.ScaleY(1)

            'Altezza del testo delle tick labels in basso
            Dim LabelFontSize As New Label
            ' Measures a sample string in a new Label's default font to get the height of one row
            ' of X tick labels, which is reserved below the chart.
            LabelFontSize.Text = "foo"
            Dim LabelFontHeight As Size = TextRenderer.MeasureText(LabelFontSize.Text, LabelFontSize.Font)
            LabelFontSize.Dispose()

            ' Example at a scale where Base.ScaleY(1) is 1, with a 311-pixel client height, a
            ' 15-pixel mouse label, 15-pixel text, a visible 30-pixel toolbar and no title: the
            ' height starts at 311 − 1 − 15 − 4 − 15 = 276. The toolbar branch then moves the top
            ' to 1 + 32 = 33 and cuts the height to 244.
            DataPicture_Width = ClientSize.Width - DataPicture_Left
            DataPicture_Height = ClientSize.Height - DataPicture_Top -
                                 MouseLabel.Height - 2 - 2 - LabelFontHeight.Height

            If TitleLabel.Visible AndAlso TitleLabel.Text <> "" Then
                If ToolStrip1.Visible Then
                    DataPicture_Top += TitleLabel.Height + ToolStrip1.Height + 2
                    DataPicture_Height -= TitleLabel.Height + ToolStrip1.Height + 2
                Else
                    DataPicture_Top += TitleLabel.Height + 2
                    DataPicture_Height -= TitleLabel.Height + 2
                End If
            Else
                If ToolStrip1.Visible Then
                    DataPicture_Top += ToolStrip1.Height + 2
                    DataPicture_Height -= ToolStrip1.Height + 2
                Else
                    DataPicture_Top += Base.ScaleY(10)
                    DataPicture_Height -= Base.ScaleY(10)
                End If
            End If

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the overshoot range of ParentPerWin onto the chart axes. ValueToPixelPosition and
    ''' PixelPositionToValue in the Find methods then use this range. Exceptions are ignored.
    ''' </summary>
    Private Sub UpdatedAxis()
        Try

            Dim XAxisMin, XAxisMax As Double
            Dim YAxisMin, YAxisMax As Double

            XAxisMin = ParentPerWin.XAxisMinOvershootValue
            XAxisMax = ParentPerWin.XAxisMaxOvershootValue
            YAxisMin = ParentPerWin.YAxisMinOvershootValue
            YAxisMax = ParentPerWin.YAxisMaxOvershootValue

            With ChartArea.AxisX
                .Minimum = XAxisMin
                .Maximum = XAxisMax
            End With

            With ChartArea.AxisY
                .Minimum = YAxisMin
                .Maximum = YAxisMax
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws, in order, the frequency cursor, the FAP lines with their legend, the cursor value
    ''' labels and the peak markers on the stored Graphics. SkipRefreshProminentPeriodsTable reaches
    ''' only the frequency cursor; Chart1_Paint sets it during a rectangle drag, so the table is not
    ''' refilled on every repaint.
    ''' </summary>
    Private Sub DrawOverlays(Optional SkipRefreshProminentPeriodsTable As Boolean = False)
        Try

            DrawFrequencyIndicator(SkipRefreshProminentPeriodsTable)
            DrawGLSFAPLines()
            DrawCursorValueLabels()
            DrawProminentPeaks()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws the frequency cursor as a full-height vertical line and updates the windows that
    ''' follow it: the prominent periods table gets a row and is refilled, the cursor value window
    ''' reloads and the phase window is retitled. Under UnitIsTime the range test uses reciprocals.
    ''' Example: with X from 2 to 10, a frequency of 0.25 (period 4) lies between 1/10 and 1/2 and
    ''' is drawn at X = 4.
    ''' </summary>
    Public Sub DrawFrequencyIndicator(Optional SkipRefreshProminentPeriodsTable As Boolean = False)
        Try

            If IsNothing(Graphics) Then
                Exit Sub
            End If

            If Not FrequencyIndicatorVisible Then
                Exit Sub
            End If

            Dim XAxisMin As Double = ParentPerWin.XAxisMinOvershootValue
            Dim XAxisMax As Double = ParentPerWin.XAxisMaxOvershootValue

            If ParentPerWin.UnitIsTime Then
                If FrequencyIndicatorFreq < 1.0 / XAxisMax OrElse
                    FrequencyIndicatorFreq > 1.0 / XAxisMin Then
                    Exit Sub
                End If
            Else
                If FrequencyIndicatorFreq < XAxisMin OrElse
                    FrequencyIndicatorFreq > XAxisMax Then
                    Exit Sub
                End If
            End If

            ' Drawing the cursor also checks the toolbar button, which keeps the button in step
            ' when the cursor was set from elsewhere.
            SetUnsetFrequencyCursorToolStripButton.Checked = True

            Dim IndicatorPen As New Pen(FrequencyIndicatorColor, FrequencyIndicatorLineWidth)
            IndicatorPen.DashStyle = Base.ConvertDashStyle(FrequencyIndicatorLineStyle)

            If ParentPerWin.UnitIsTime Then
                Graphics.DrawLine(IndicatorPen,
                                  New Point(FindPlotAreasValueOfX(1.0 / FrequencyIndicatorFreq), Base.ScaleY(1)),
                                  New Point(FindPlotAreasValueOfX(1.0 / FrequencyIndicatorFreq), DataPicture_Height - Base.ScaleY(1)))
            Else
                Graphics.DrawLine(IndicatorPen,
                                  New Point(FindPlotAreasValueOfX(FrequencyIndicatorFreq), Base.ScaleY(1)),
                                  New Point(FindPlotAreasValueOfX(FrequencyIndicatorFreq), DataPicture_Height - Base.ScaleY(1)))
            End If

            IndicatorPen.Dispose()

            If ProminentPeriodsFormVisible AndAlso Not SkipRefreshProminentPeriodsTable Then
                ProminentPeriodsForm.Prominent_Periods_AddRow()
                ProminentPeriodsForm.ProminentPeriods_FillTable(True)
            End If

            If FreqCursorValueFormVisible Then
                FreqCursorValueForm.LoadFFTCursorValue()
            End If

            If PhaseWinFormVisible Then
                PhaseWinForm.SetNewTitle()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hides the cursor, unchecks its button and invalidates the chart so the next paint leaves it
    ''' out. The table is refilled and the cursor value window is closed because both depend on the
    ''' cursor.
    ''' </summary>
    Public Sub UnsetFrequencyCursor(Optional SkipRefreshProminentPeriodsTable As Boolean = False)
        Try

            FrequencyIndicatorVisible = False
            SetUnsetFrequencyCursorToolStripButton.Checked = False

            RefreshChart()

            If ProminentPeriodsFormVisible AndAlso Not SkipRefreshProminentPeriodsTable Then
                ProminentPeriodsForm.Prominent_Periods_AddRow()
                ProminentPeriodsForm.ProminentPeriods_FillTable(True)
            End If

            If FreqCursorValueFormVisible Then
                FreqCursorValueForm.Close()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws a vertical marker for each visible entry of PeakMatrix that falls inside the X range,
    ''' from just above the bottom of the data area up to the entry's power. The loop starts at
    ''' index 1, so entry 0 is not drawn. Under UnitIsTime the frequency is inverted to a period for
    ''' both the range test and the X position.
    ''' </summary>
    Public Sub DrawProminentPeaks()
        Try

            If IsNothing(Graphics) Then
                Exit Sub
            End If

            Dim XAxisMin As Double = ParentPerWin.XAxisMinOvershootValue
            Dim XAxisMax As Double = ParentPerWin.XAxisMaxOvershootValue

            Dim PeaksPen As New Pen(PeaksColor, PeaksLineWidth)
            PeaksPen.DashStyle = Base.ConvertDashStyle(PeaksLineStyle)

            Dim PeaksCount As Integer = ParentPerWin.PeakMatrix.Count

            For Idx As Integer = 1 To PeaksCount - 1

                If Not ParentPerWin.PeakMatrix(Idx).Visible Then
                    Continue For
                End If

                If ParentPerWin.UnitIsTime Then
                    If ParentPerWin.PeakMatrix(Idx).Freq < 1.0 / XAxisMax OrElse
                        ParentPerWin.PeakMatrix(Idx).Freq > 1.0 / XAxisMin Then
                        Continue For
                    End If
                Else
                    If ParentPerWin.PeakMatrix(Idx).Freq < XAxisMin OrElse
                        ParentPerWin.PeakMatrix(Idx).Freq > XAxisMax Then
                        Continue For
                    End If
                End If

                If ParentPerWin.UnitIsTime Then
                    Graphics.DrawLine(PeaksPen,
                                      New Point(FindPlotAreasValueOfX(1.0 / ParentPerWin.PeakMatrix(Idx).Freq), DataPicture_Height - Base.ScaleY(1)),
                                      New Point(FindPlotAreasValueOfX(1.0 / ParentPerWin.PeakMatrix(Idx).Freq), FindPlotAreasValueOfY(ParentPerWin.PeakMatrix(Idx).power)))
                Else
                    Graphics.DrawLine(PeaksPen,
                                      New Point(FindPlotAreasValueOfX(ParentPerWin.PeakMatrix(Idx).Freq), DataPicture_Height - Base.ScaleY(1)),
                                      New Point(FindPlotAreasValueOfX(ParentPerWin.PeakMatrix(Idx).Freq), FindPlotAreasValueOfY(ParentPerWin.PeakMatrix(Idx).power)))
                End If
            Next

            PeaksPen.Dispose()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Disegna le linee di confidenza ai FAP 1 %, 5 % e 10 % e la 
    ''' relativa legenda, nel caso del Floating mean periodgram.</summary>
    Private Sub DrawGLSFAPLines()
        Try

            If IsNothing(Graphics) Then
                Exit Sub
            End If

            ' Only the CLombGLSAnalysis periodogram draws FAP levels; for other methods this
            ' method draws nothing.
            If Not (ParentPerWin.PeriodAnalysisMethod = Base.PMethod.CLombGLSAnalysis) Then
                Exit Sub
            End If

            Dim XAxisMin As Double = ParentPerWin.XAxisMinOvershootValue
            Dim XAxisMax As Double = ParentPerWin.XAxisMaxOvershootValue

            Dim FAPPen As Pen
            Dim LegendText As String = ""
            Dim LegendFont As New Font("", 8.25, FontStyle.Regular)
            ' The legend box and its rows are sized from LegendTextSize, measured in the
            ' 8.25-point legend font.
            Dim LegendTextSize As New Size(CType(TextRenderer.MeasureText(LegendText, LegendFont), Point))

            ' The legend box sits in the top-right corner of the data area. It is three rows tall,
            ' each row LegendTextSize.Height + Base.ScaleY(2).
            Dim LegendX As Integer = DataPicture_Width - LegendTextSize.Width - Base.ScaleX(28)
            ' LegendY is the box height plus one here. Example: a 13-pixel row at unit scale gives
            ' 3 × (13 + 2) + 1 = 46, and the box is drawn 44 pixels tall from y = 1.
            Dim LegendY As Integer = 3 * (LegendTextSize.Height + Base.ScaleY(2)) + Base.ScaleY(1)
            Dim LegendRect As New Rectangle(LegendX, Base.ScaleY(1),
                                            DataPicture_Width - Base.ScaleX(2) - LegendX,
                                            LegendY - Base.ScaleY(2))
            Graphics.DrawRectangle(New Pen(Color.LightGray), LegendRect)
            Graphics.FillRectangle(New SolidBrush(Color.Ivory), LegendRect)

            ' The sample lines start a scaled 25 pixels left of the text column and are 15 long.
            ' The first sits half a row down, and each later one sits a row (text height plus 2)
            ' lower, matching the text rows drawn at TextX.
            LegendX = DataPicture_Width - LegendTextSize.Width - Base.ScaleX(25)
            LegendY = CInt(LegendTextSize.Height / 2 + Base.ScaleY(2))

            ' Each FAP level is drawn as a horizontal line across the whole X range at that power,
            ' using the style fields for 1 %, 5 % and 10 % in turn.
            FAPPen = New Pen(GLS_FAP1LineColor, GLS_FAP1LineWidth)
            FAPPen.DashStyle = Base.ConvertDashStyle(GLS_FAP1LineStyle)
            Graphics.DrawLine(FAPPen,
                              New Point(FindPlotAreasValueOfX(XAxisMin), FindPlotAreasValueOfY(ParentPerWin.GLS_FAP1)),
                              New Point(FindPlotAreasValueOfX(XAxisMax), FindPlotAreasValueOfY(ParentPerWin.GLS_FAP1)))
            Graphics.DrawLine(FAPPen, New Point(LegendX, LegendY), New Point(LegendX + Base.ScaleX(15), LegendY))

            FAPPen = New Pen(GLS_FAP5LineColor, GLS_FAP5LineWidth)
            FAPPen.DashStyle = Base.ConvertDashStyle(GLS_FAP5LineStyle)
            Graphics.DrawLine(FAPPen,
                              New Point(FindPlotAreasValueOfX(XAxisMin), FindPlotAreasValueOfY(ParentPerWin.GLS_FAP5)),
                              New Point(FindPlotAreasValueOfX(XAxisMax), FindPlotAreasValueOfY(ParentPerWin.GLS_FAP5)))
            LegendY += LegendTextSize.Height + Base.ScaleY(2)
            Graphics.DrawLine(FAPPen, New Point(LegendX, LegendY), New Point(LegendX + Base.ScaleX(15), LegendY))

            FAPPen = New Pen(GLS_FAP10LineColor, GLS_FAP10LineWidth)
            FAPPen.DashStyle = Base.ConvertDashStyle(GLS_FAP10LineStyle)
            Graphics.DrawLine(FAPPen,
                              New Point(FindPlotAreasValueOfX(XAxisMin), FindPlotAreasValueOfY(ParentPerWin.GLS_FAP10)),
                              New Point(FindPlotAreasValueOfX(XAxisMax), FindPlotAreasValueOfY(ParentPerWin.GLS_FAP10)))
            LegendY += LegendTextSize.Height + Base.ScaleY(2)
            Graphics.DrawLine(FAPPen, New Point(LegendX, LegendY), New Point(LegendX + Base.ScaleX(15), LegendY))

            FAPPen.Dispose()

            ' The legend texts go right of the sample lines, in three rows starting 2 scaled
            ' pixels below the top of the data area.
            Dim TextX As Integer = DataPicture_Width - LegendTextSize.Width - Base.ScaleX(5)
            Dim TextY As Integer = Base.ScaleY(2)

            LegendText = ""
            Dim TextPoint As New Point(TextX, TextY)
            Graphics.DrawString(LegendText, New Font("", 8, FontStyle.Regular),
                                New SolidBrush(Color.Black), TextPoint)

            LegendText = ""
            TextY += LegendTextSize.Height + Base.ScaleY(2)
            TextPoint = New Point(TextX, TextY)
            Graphics.DrawString(LegendText, New Font("", 8, FontStyle.Regular),
                                New SolidBrush(Color.Black), TextPoint)

            LegendText = ""
            TextY += LegendTextSize.Height + Base.ScaleY(2)
            TextPoint = New Point(TextX, TextY)
            Graphics.DrawString(LegendText, New Font("", 8, FontStyle.Regular),
                                New SolidBrush(Color.Black), TextPoint)

            LegendFont.Dispose()

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the extremum found between the margin cursors as a full-height vertical line. It is
    ''' drawn only while both margin cursors are shown and the extremum lies inside the X range.
    ''' ExtremumCursorFreq is a frequency, so under UnitIsTime it is inverted to place it on the
    ''' period axis.
    ''' </summary>
    Private Sub DrawExtremumCursor()
        Try

            If IsNothing(Graphics) Then
                Exit Sub
            End If

            If Not ExtremumCursorVisible Then
                Exit Sub
            End If

            If Not LeftMarginCursorVisible OrElse Not RightMarginCursorVisible Then
                Exit Sub
            End If

            Dim XAxisMin As Double = ParentPerWin.XAxisMinOvershootValue
            Dim XAxisMax As Double = ParentPerWin.XAxisMaxOvershootValue

            If ParentPerWin.UnitIsTime Then
                If ExtremumCursorFreq < 1.0 / XAxisMax OrElse
                    ExtremumCursorFreq > 1.0 / XAxisMin Then
                    Exit Sub
                End If
            Else
                If ExtremumCursorFreq < XAxisMin OrElse
                    ExtremumCursorFreq > XAxisMax Then
                    Exit Sub
                End If
            End If

            ' Checks the toolbar button so it matches the cursor being drawn.
            ExtremumToolStripButton.Checked = True

            Dim ExtremumPen As New Pen(ExtremumColor, ExtremumLineWidth)
            ExtremumPen.DashStyle = Base.ConvertDashStyle(ExtremumLineStyle)

            If ParentPerWin.UnitIsTime Then
                Graphics.DrawLine(ExtremumPen,
                                  New Point(FindPlotAreasValueOfX(1.0 / ExtremumCursorFreq), Base.ScaleY(1)),
                                  New Point(FindPlotAreasValueOfX(1.0 / ExtremumCursorFreq), DataPicture_Height - Base.ScaleY(1)))
            Else
                Graphics.DrawLine(ExtremumPen,
                                  New Point(FindPlotAreasValueOfX(ExtremumCursorFreq), Base.ScaleY(1)),
                                  New Point(FindPlotAreasValueOfX(ExtremumCursorFreq), DataPicture_Height - Base.ScaleY(1)))
            End If

            ExtremumPen.Dispose()

            ExtremumCursorVisible = True

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the extremum flag and button and requests a repaint that leaves the line out.
    ''' </summary>
    Private Sub UnsetExtremumCursor()
        Try

            ExtremumCursorVisible = False

            ExtremumToolStripButton.Checked = False

            RefreshChart()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws one margin cursor as a full-height vertical line with a filled triangular flag near
    ''' the top. The left flag points right; the right flag points left because ArrowWidth is
    ''' negated. The stored value is an X-axis value and is drawn without inversion. Example at unit
    ''' scale: a left cursor at x = 100 has flag corners (100, 2), (110, 7) and (100, 12).
    ''' </summary>
    Private Sub DrawMarginCursor(ByVal MarginCursor As MarginCursors)
        Try

            If IsNothing(Graphics) Then
                Exit Sub
            End If

            If MarginCursor = MarginCursors.Left AndAlso Not LeftMarginCursorVisible Then
                Exit Sub
            End If

            If MarginCursor = MarginCursors.Right AndAlso Not RightMarginCursorVisible Then
                Exit Sub
            End If

            Dim XAxisMin As Double = ParentPerWin.XAxisMinOvershootValue
            Dim XAxisMax As Double = ParentPerWin.XAxisMaxOvershootValue

            ' A cursor outside the visible X range is not drawn but stays visible, so it reappears
            ' when the range includes it again.
            If MarginCursor = MarginCursors.Left AndAlso
                (LeftMarginCursorFreq < XAxisMin OrElse LeftMarginCursorFreq > XAxisMax) Then
                Exit Sub
            End If

            If MarginCursor = MarginCursors.Right AndAlso
                (RightMarginCursorFreq < XAxisMin OrElse RightMarginCursorFreq > XAxisMax) Then
                Exit Sub
            End If

            Dim CursorPen As New Pen(MarginCursorColor, MarginCursorLineWidth)
            CursorPen.DashStyle = Base.ConvertDashStyle(MarginCursorLineStyle)

            Dim ArrowHeight As Short = CShort(Base.ScaleY(10))
            Dim ArrowWidth As Short = CShort(Base.ScaleX(10))
            Dim ArrowTop As Short = CShort(Base.ScaleY(2))

            If MarginCursor = MarginCursors.Left Then
                Graphics.DrawLine(CursorPen,
                                  New Point(FindPlotAreasValueOfX(LeftMarginCursorFreq), Base.ScaleY(1)),
                                  New Point(FindPlotAreasValueOfX(LeftMarginCursorFreq), DataPicture_Height - Base.ScaleY(1)))
                Graphics.FillPolygon(New SolidBrush(MarginCursorColor),
                                     New Point() {New Point(FindPlotAreasValueOfX(LeftMarginCursorFreq), ArrowTop),
                                                  New Point(FindPlotAreasValueOfX(LeftMarginCursorFreq) + ArrowWidth, CInt(ArrowTop + ArrowHeight / 2)),
                                                  New Point(FindPlotAreasValueOfX(LeftMarginCursorFreq), ArrowTop + ArrowHeight)})
                LeftMarginCursorVisible = True
            Else
                Graphics.DrawLine(CursorPen,
                                  New Point(FindPlotAreasValueOfX(RightMarginCursorFreq), Base.ScaleY(1)),
                                  New Point(FindPlotAreasValueOfX(RightMarginCursorFreq), DataPicture_Height - Base.ScaleY(1)))
                ArrowWidth = -ArrowWidth
                Graphics.FillPolygon(New SolidBrush(MarginCursorColor),
                                     New Point() {New Point(FindPlotAreasValueOfX(RightMarginCursorFreq), ArrowTop),
                                                  New Point(FindPlotAreasValueOfX(RightMarginCursorFreq) + ArrowWidth, CInt(ArrowTop + ArrowHeight / 2)),
                                                  New Point(FindPlotAreasValueOfX(RightMarginCursorFreq), ArrowTop + ArrowHeight)})
                RightMarginCursorVisible = True
            End If

            CursorPen.Dispose()

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Removes one margin cursor. The chart is invalidated first, the cursor's flag is cleared, and
    ''' the other cursor is drawn again if shown. The extremum cursor is dropped in either case,
    ''' since it needs both margins.
    ''' </summary>
    Private Sub UnsetMarginCursor(ByVal MarginCursor As MarginCursors)
        Try

            RefreshChart()

            If MarginCursor = MarginCursors.Left Then
                LeftMarginCursorVisible = False
                If RightMarginCursorVisible Then
                    DrawMarginCursor(MarginCursors.Right)
                End If
            Else
                RightMarginCursorVisible = False
                If LeftMarginCursorVisible Then
                    DrawMarginCursor(MarginCursors.Left)
                End If
            End If

            UnsetExtremumCursor()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Disegna sotto al grafico i valori dell'extremum cursor e del
    ''' frequency indicator.</summary>
    Private Sub DrawCursorValueLabels()
        Try

            If IsNothing(Graphics) Then
                Exit Sub
            End If

            ' Both value labels sit at the bottom of the data area, centred on their cursor and
            ' kept inside it. When both cursors are shown, the extremum label moves up a row so
            ' the frequency label fits below it. A cursor whose pixel column lies outside the data
            ' area ends the method at that point.
            Dim LabelFont As Font = SystemFonts.SmallCaptionFont
            Dim LabelText As String = ""
            Dim LabelSize As Size
            LabelSize = Nothing

            If ExtremumCursorVisible Then

                Dim ExtremumX As Integer
                If ParentPerWin.UnitIsTime Then
                    ExtremumX = FindPlotAreasValueOfX(1.0 / ExtremumCursorFreq)
                Else
                    ExtremumX = FindPlotAreasValueOfX(ExtremumCursorFreq)
                End If

                If Not Base.IsInRange(ExtremumX, 0.0, DataPicture_Width) Then
                    Exit Sub
                End If

                LabelText = FindExtremumCursorText()
                LabelSize = TextRenderer.MeasureText(LabelText, LabelFont)

                ' Example with a 500-pixel data area, a 60-pixel label and unit scale: a cursor at
                ' x = 490 gives 490 + 30 + 6 = 526 > 500, so x becomes 500 − 30 − 6 + 2 = 466 and
                ' the label's left edge 466 − 36 = 430. For cursors near the left edge, LabelLeft
                ' is raised to at least 8.
                If ExtremumX + LabelSize.Width / 2 + Base.ScaleX(6) > DataPicture_Width Then
                    ExtremumX = CInt(DataPicture_Width - LabelSize.Width / 2 - Base.ScaleX(6) + Base.ScaleX(2))
                End If

                Dim LabelLeft As Integer = CInt(ExtremumX - LabelSize.Width / 2 - Base.ScaleX(6))
                LabelLeft = CInt(Base.Maximum(Base.ScaleX(6) + Base.ScaleX(2), LabelLeft))

                Dim LabelTop As Integer
                ' With both labels shown, the extremum label sits two rows plus 12 above the
                ' bottom and the frequency label one row plus 7, leaving a gap between them.
                If FrequencyIndicatorVisible Then
                    LabelTop = DataPicture_Height - 2 * LabelSize.Height - Base.ScaleY(12)
                Else
                    LabelTop = DataPicture_Height - LabelSize.Height - Base.ScaleY(7)
                End If

                Base.DrawText(Graphics, LabelText, LabelFont, Color.FromArgb(255, 20, 20, 20),
                         Color.Black, Color.WhiteSmoke, LabelLeft, LabelTop, False)
            End If

            If FrequencyIndicatorVisible Then

                Dim IndicatorX As Integer
                If ParentPerWin.UnitIsTime Then
                    IndicatorX = FindPlotAreasValueOfX(1.0 / FrequencyIndicatorFreq)
                Else
                    IndicatorX = FindPlotAreasValueOfX(FrequencyIndicatorFreq)
                End If

                If Not Base.IsInRange(IndicatorX, 0.0, DataPicture_Width) Then
                    Exit Sub
                End If

                ' When BaseIsDays is false the values are converted with 24: a period is
                ' multiplied by 24 and a frequency divided by 24. Example: a frequency of 2 is
                ' shown as 2 / 24 ≈ 0.083, and under UnitIsTime as the period 1 / 2 × 24 = 12.
                If ParentPerWin.BaseIsDays Then
                    If ParentPerWin.UnitIsTime Then
                        LabelText = Base.FormatDecimals(1.0 / FrequencyIndicatorFreq,
                                             My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits)
                        LabelText += ""
                    Else
                        LabelText = Base.FormatDecimals(FrequencyIndicatorFreq,
                                             My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits)
                        LabelText += ""
                    End If
                Else
                    If ParentPerWin.UnitIsTime Then
                        LabelText = Base.FormatDecimals(1.0 / FrequencyIndicatorFreq * 24.0,
                                             My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits)
                        LabelText += ""
                    Else
                        LabelText = Base.FormatDecimals(FrequencyIndicatorFreq / 24.0,
                                             My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits)
                        LabelText += " c/h"
                    End If
                End If

                LabelSize = TextRenderer.MeasureText(LabelText, LabelFont)

                If IndicatorX + LabelSize.Width / 2 + Base.ScaleX(6) > DataPicture_Width Then
                    IndicatorX = CInt(DataPicture_Width - LabelSize.Width / 2 - Base.ScaleX(6) + Base.ScaleX(2))
                End If

                Dim LabelLeft As Integer = CInt(IndicatorX - LabelSize.Width / 2 - Base.ScaleX(6))
                LabelLeft = CInt(Base.Maximum(Base.ScaleX(6) + Base.ScaleX(2), LabelLeft))

                Dim LabelTop As Integer = DataPicture_Height - LabelSize.Height - Base.ScaleY(7)

                Base.DrawText(Graphics, LabelText, LabelFont, Color.FromArgb(255, 20, 20, 20),
                         Color.Black, Color.WhiteSmoke, LabelLeft, LabelTop, False)

                LabelFont.Dispose()
            End If

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>Testo con il valore dell'extremum cursor e del suo errore.</summary>
    Private Function FindExtremumCursorText() As String
        ' Formats the extremum value with its error in the X-axis unit. Under UnitIsTime it shows
        ' the period, with the error converted by Base.PeriodErrorFromFrequencyError; otherwise it
        ' shows the frequency and its error. Both are scaled by 24 when BaseIsDays is false. On an
        ' exception the function returns Nothing.
        Try

            Dim ECVString As String
            If ParentPerWin.BaseIsDays Then
                If ParentPerWin.UnitIsTime Then
                    ECVString = Base.FormatDecimals(1.0 / ExtremumCursorFreq,
                                         My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits)
                    ECVString += ""
                    ECVString += Base.FormatDecimals(Base.PeriodErrorFromFrequencyError(ExtremumCursorFreq, ExtremumCursorFreqErr),
                                          My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits)
                Else
                    ECVString = Base.FormatDecimals(ExtremumCursorFreq,
                                         My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits)
                    ECVString += ""
                    ECVString += Base.FormatDecimals(ExtremumCursorFreqErr,
                                          My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits)
                End If
            Else
                If ParentPerWin.UnitIsTime Then
                    ECVString = Base.FormatDecimals(1.0 / ExtremumCursorFreq * 24.0,
                                         My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits)
                    ECVString += ""
                    ECVString += Base.FormatDecimals(Base.PeriodErrorFromFrequencyError(ExtremumCursorFreq, ExtremumCursorFreqErr) * 24.0,
                                          My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits)
                Else
                    ECVString = Base.FormatDecimals(ExtremumCursorFreq / 24.0,
                                         My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits)
                    ECVString += ""
                    ECVString += Base.FormatDecimals(ExtremumCursorFreqErr / 24.0,
                                          My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits)
                End If
            End If

            FindExtremumCursorText = ECVString

        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Converts a Chart1 pixel column to an X-axis value with the chart's own axis mapping. The
    ''' margin and frequency cursor positions are stored through it.
    ''' </summary>
    Private Function FindMouseLabelValueofX(ByVal PixelX As Integer) As Double
        Try
            FindMouseLabelValueofX = ChartArea.AxisX.PixelPositionToValue(PixelX)
        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Function

    Private Function FindMouseLabelValueofY(ByVal PixelY As Integer) As Double
        Return ChartArea.AxisY.PixelPositionToValue(PixelY)
    End Function

    ''' <summary>
    ''' Inverse of FindMouseLabelValueofX: the Chart1 pixel column of an X-axis value, rounded by
    ''' CInt. Both depend on the range last applied by UpdatedAxis.
    ''' </summary>
    Private Function FindPlotAreasValueOfX(ByVal XValue As Double) As Integer
        Return CInt(ChartArea.AxisX.ValueToPixelPosition(XValue))
    End Function

    ''' <summary>
    ''' Pixel rows grow downward, so the axis mapping puts larger Y values on smaller rows.
    ''' </summary>
    Private Function FindPlotAreasValueOfY(ByVal YValue As Double) As Integer
        Return CInt(ChartArea.AxisY.ValueToPixelPosition(YValue))
    End Function

    ''' <summary>Disegna la curva del periodogramma.</summary>
    Public Sub DrawPeaks()
        ' Draws the periodogram curve directly on Graphics as one polyline through entries 1 to
        ' Count − 1 of ParentPerWin.Frequencies and Thetas; entry 0 is not used. Under UnitIsTime
        ' each frequency is inverted to a period, except for a 2D WWZ periodogram, whose X values
        ' are used as they are.
        Dim Linepoints() As Point
        Dim PeriodLine As Pen
        Dim XPeakPos, YPeakPos As Double
        Dim PointsCount As Long
        Dim GraphicRegion As Region
        Dim NextPeakPosition As Integer

        Try

            If IsNothing(ParentPerWin.Frequencies) Then
                Exit Sub
            End If

            If IsNothing(Graphics) Then
                Graphics = Chart1.CreateGraphics()
                If IsNothing(Graphics) Then
                    Exit Sub
                End If
            End If

            ' One point slot per entry from index 1 on: Count − 1 slots, indexed 0 to Count − 2.
            Linepoints = New Point(ParentPerWin.Frequencies.Count - 2) {}

            If ParentPerWin.Is2DWWZPerWin Then
                PeriodLine = New Pen(WWZPeriodLineColor, WWZPeriodLineSize)
            Else
                PeriodLine = New Pen(PeriodLineColor, PeriodLineSize)
            End If

            Try
                Graphics.SmoothingMode = SmoothingMode.AntiAlias
            Catch ex As Exception
            End Try

            PointsCount = 0
            For Idx As Integer = 1 To ParentPerWin.Frequencies.Count - 1
                XPeakPos = ParentPerWin.Frequencies(Idx)
                YPeakPos = ParentPerWin.Thetas(Idx)

                If ParentPerWin.Is2DWWZPerWin Then
                    NextPeakPosition = FindPlotAreasValueOfX(XPeakPos)
                Else
                    If ParentPerWin.UnitIsTime Then
                        ' A zero frequency has no period. NextPeakPosition then keeps the previous
                        ' point's X, or zero before the first point.
                        If XPeakPos <> 0.0 Then
                            NextPeakPosition = FindPlotAreasValueOfX(1.0 / XPeakPos)
                        End If
                    Else
                        NextPeakPosition = FindPlotAreasValueOfX(XPeakPos)
                    End If
                End If

                Linepoints(Idx - 1).X = NextPeakPosition
                Linepoints(Idx - 1).Y = FindPlotAreasValueOfY(YPeakPos)

                PointsCount += 1
            Next

            ReDim Preserve Linepoints(CInt(PointsCount - 1))

            ' The clip limits the curve to the data rectangle of Chart1. It stays set on Graphics
            ' for the drawing that follows in the same pass.
            GraphicRegion = New Region(New Rectangle(0, 0, DataPicture_Width, DataPicture_Height))
            Graphics.SetClip(GraphicRegion, CombineMode.Replace)
            Graphics.DrawLines(PeriodLine, Linepoints)

            PeriodLine.Dispose()

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Anchors the mouse label to the bottom-right corner of the client area, 2 pixels in, after
    ''' its text may have changed. It also refreshes the form text shown in an open properties
    ''' window.
    ''' </summary>
    Private Sub RepositionMouseLabel()
        Try

            If PerWinPropertiesFormVisible Then
                PerWinPropertiesForm.UpdatePerWinForm_Text()
            End If

            If Not MouseLabel.Visible Then
                Exit Sub
            End If

            If Strings.Left(MouseLabel.Text, 12) = "" Then
                MouseLabel.Text = ""
            End If

            Dim LabelSize As Size = TextRenderer.MeasureText(MouseLabel.Text, MouseLabel.Font)
            MouseLabel.Left = ClientSize.Width - LabelSize.Width - 2
            MouseLabel.Top = ClientSize.Height - LabelSize.Height - 2

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Sposta l'area dati a destra delle labels dei tick sull'asse Y.</summary>
    Private Sub AdjustDataPictureLeft()
        ' Places the chart a scaled 3 pixels right of the Y tick labels, wherever their right edge
        ' is. The width is then recomputed so the right edge stays at the client edge.
        Dim Overlap As Integer = YTickLabelsRight - DataPicture_Left
        If Overlap > 0 Then
            DataPicture_Left = YTickLabelsRight + Base.ScaleX(3)
        Else
            ' Both branches end at the same value: DataPicture_Left becomes YTickLabelsRight +
            ' Base.ScaleX(3). Example: labels ending at 50 with a left edge of 60 give an overlap of
            ' -10, so the new left is 60 - 10 + 3 = 53.
            DataPicture_Left += Overlap + Base.ScaleX(3)
        End If
        DataPicture_Width = ClientSize.Width - DataPicture_Left
    End Sub

    ''' <summary>Aggiunge alla GridSerie le linee verticali della griglia e
    ''' aggiorna le labels dei tick sull'asse X.</summary>
    Private Sub DrawXGridAndTickLabels()
        ' Adds the vertical grid for each tick inside the X range as two stubs, one rising from
        ' the bottom and one hanging from the top, each GridLengthXAxis percent of the Y range
        ' long, and places a tick label below the chart. Ticks come from
        ' Base.CalculateScaleParameters in display units (hours when BaseIsDays is false) and are
        ' converted back to axis units for the grid points.
        Dim XAxisMin, XAxisMax, YAxisMin, YAxisMax As Double
        Dim TickStep As Double
        Dim TickStart As Double
        Dim TickPrecision As Integer
        Dim TickValue As Double
        Dim MaxTicks, TopPointIdx, BottomPointIdx As Integer
        Dim LabelIdx As Integer

        Try

            XAxisMin = ParentPerWin.XAxisMinOvershootValue
            XAxisMax = ParentPerWin.XAxisMaxOvershootValue
            YAxisMin = ParentPerWin.YAxisMinOvershootValue
            YAxisMax = ParentPerWin.YAxisMaxOvershootValue

            ' The tick count drops to 10 below a width of Base.ScaleX(1000) and to 5 below
            ' Base.ScaleX(700). The upper value must not exceed the 20 tick labels created in
            ' SetupGraphicForm, because each tick indexes XTickLabel.
            MaxTicks = 20
            If Me.Width < Base.ScaleX(1000) Then
                MaxTicks = 10
            End If
            If Me.Width < Base.ScaleX(700) Then
                MaxTicks = 5
            End If

            If Not ParentPerWin.BaseIsDays Then
                If ParentPerWin.UnitIsTime Then
                    ' Display units: under UnitIsTime a period is multiplied by 24, otherwise a
                    ' frequency is divided by 24. Example: a frequency range of 1 to 3 becomes
                    ' about 0.042 to 0.125 for the tick computation, and a tick at 0.1 is placed
                    ' at 2.4 on the axis.
                    XAxisMin *= 24.0
                    XAxisMax *= 24.0
                Else
                    XAxisMin /= 24.0
                    XAxisMax /= 24.0
                End If
            End If

            Base.CalculateScaleParameters(XAxisMin, XAxisMax, MaxTicks, TickStep, TickStart, TickPrecision)
            Base.RoundToSignificantDigitsFloat(TickStart, TickPrecision, TickValue)

            ' Ticks start at the rounded TickStart and advance by TickStep, rounded to
            ' TickPrecision after each step so the label shows the rounded value. Ticks below
            ' XAxisMin are skipped, and the loop stops before XAxisMax.
            Do While TickValue < XAxisMax

                If TickValue >= XAxisMin Then

                    ' Example: Y from 0 to 40 with GridLengthXAxis at 50 gives 20-unit stubs that
                    ' meet in the middle; at 25 the middle half stays empty.
                    Dim GridLength As Double = (YAxisMax - YAxisMin) * GridLengthXAxis / 100

                    If ParentPerWin.BaseIsDays Then
                        TopPointIdx = GridSerie.Points.AddXY(TickValue, YAxisMin)
                        BottomPointIdx = GridSerie.Points.AddXY(TickValue, YAxisMin + GridLength)
                    Else
                        If ParentPerWin.UnitIsTime Then
                            TopPointIdx = GridSerie.Points.AddXY(TickValue / 24.0, YAxisMin)
                            BottomPointIdx = GridSerie.Points.AddXY(TickValue / 24.0, YAxisMin + GridLength)
                        Else
                            TopPointIdx = GridSerie.Points.AddXY(TickValue * 24.0, YAxisMin)
                            BottomPointIdx = GridSerie.Points.AddXY(TickValue * 24.0, YAxisMin + GridLength)
                        End If
                    End If

                    ' Each stub is a pair of consecutive points in the one line series. The first
                    ' point of each pair is transparent and the second has GridColor, so only the
                    ' segment within a pair shows and the jumps between stubs stay hidden.
                    GridSerie.Points(TopPointIdx).Color = Color.Transparent
                    GridSerie.Points(BottomPointIdx).Color = GridColor

                    If ParentPerWin.BaseIsDays Then
                        TopPointIdx = GridSerie.Points.AddXY(TickValue, YAxisMax)
                        BottomPointIdx = GridSerie.Points.AddXY(TickValue, YAxisMax - GridLength)
                    Else
                        If ParentPerWin.UnitIsTime Then
                            TopPointIdx = GridSerie.Points.AddXY(TickValue / 24.0, YAxisMax)
                            BottomPointIdx = GridSerie.Points.AddXY(TickValue / 24.0, YAxisMax - GridLength)
                        Else
                            TopPointIdx = GridSerie.Points.AddXY(TickValue * 24.0, YAxisMax)
                            BottomPointIdx = GridSerie.Points.AddXY(TickValue * 24.0, YAxisMax - GridLength)
                        End If
                    End If

                    GridSerie.Points(TopPointIdx).Color = Color.Transparent
                    GridSerie.Points(BottomPointIdx).Color = GridColor

                    Dim LabelValue As Double = TickValue
                    XTickLabel(LabelIdx).Text = Base.FormatDecimals(LabelValue, CShort(TickPrecision))

                    Dim StringSize As Size = TextRenderer.MeasureText(XTickLabel(LabelIdx).Text,
                                                                      XTickLabel(LabelIdx).Font)

                    XTickLabel(LabelIdx).ForeColor = Color.Black
                    XTickLabel(LabelIdx).Visible = True
                    ' The label sits in the row above the mouse label, centred on the tick's
                    ' position inside the chart, and is pulled left if it would pass the chart's
                    ' right edge. FindLinearXPosition works in the same display units as
                    ' TickValue, so no conversion is needed.
                    XTickLabel(LabelIdx).Top = ClientSize.Height - MouseLabel.Height - 2 - StringSize.Height
                    XTickLabel(LabelIdx).Left = DataPicture_Left + FindLinearXPosition(TickValue)
                    XTickLabel(LabelIdx).Left = CInt(XTickLabel(LabelIdx).Left - StringSize.Width / 2)
                    XTickLabel(LabelIdx).Size = StringSize

                    Dim DataAreaRight As Integer = DataPicture_Left + DataPicture_Width

                    If XTickLabel(LabelIdx).Left + StringSize.Width > DataAreaRight Then
                        XTickLabel(LabelIdx).Left = DataAreaRight - StringSize.Width
                    End If

                    XTickLabel(LabelIdx).BringToFront()

                    LabelIdx += 1
                End If

                TickValue += TickStep
                Base.RoundToSignificantDigitsFloat(TickValue, TickPrecision, TickValue)
            Loop

            ' Labels left over from an earlier, denser layout are hidden, up to MaxTickLabels.
            Do While LabelIdx < MaxTickLabels
                XTickLabel(LabelIdx).Visible = False
                LabelIdx += 1
            Loop

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>Aggiunge alla GridSerie le linee orizzontali della griglia e
    ''' aggiorna le labels dei tick sull'asse Y.</summary>
    Private Sub DrawYGridAndTickLabels()
        ' Y counterpart of DrawXGridAndTickLabels. It adds horizontal stubs from the left and
        ' right edges, each GridLengthYAxis percent of the X range long, and a label per tick at
        ' the left of the window. The tick count follows the window height: 20 from a scaled 600
        ' pixels up, 10 below that and 5 below 400.
        Dim XAxisMin, XAxisMax, YAxisMin, YAxisMax As Double
        Dim TickStep As Double
        Dim TickStart As Double
        Dim TickPrecision As Integer
        Dim TickValue As Double

        Try

            XAxisMin = ParentPerWin.XAxisMinOvershootValue
            XAxisMax = ParentPerWin.XAxisMaxOvershootValue
            YAxisMin = ParentPerWin.YAxisMinOvershootValue
            YAxisMax = ParentPerWin.YAxisMaxOvershootValue

            Dim LeftPointIdx, RightPointIdx, LabelIdx As Integer
            Dim MaxTicks As Integer = 20
            If Me.Height < Base.ScaleY(600) Then
                MaxTicks = 10
            End If
            If Me.Height < Base.ScaleY(400) Then
                MaxTicks = 5
            End If

            Base.CalculateScaleParameters(YAxisMin, YAxisMax, MaxTicks, TickStep, TickStart, TickPrecision)
            Base.RoundToSignificantDigitsFloat(TickStart, TickPrecision, TickValue)

            LabelIdx = 0
            Do While TickValue < YAxisMax

                If TickValue >= YAxisMin Then

                    Dim GridLength As Double = (XAxisMax - XAxisMin) * GridLengthYAxis / 100

                    LeftPointIdx = GridSerie.Points.AddXY(XAxisMin, TickValue)
                    RightPointIdx = GridSerie.Points.AddXY(XAxisMin + GridLength, TickValue)
                    GridSerie.Points(LeftPointIdx).Color = Color.Transparent
                    GridSerie.Points(RightPointIdx).Color = GridColor

                    LeftPointIdx = GridSerie.Points.AddXY(XAxisMax, TickValue)
                    RightPointIdx = GridSerie.Points.AddXY(XAxisMax - GridLength, TickValue)
                    GridSerie.Points(LeftPointIdx).Color = Color.Transparent
                    GridSerie.Points(RightPointIdx).Color = GridColor

                    ' With three or more decimals, DataPicture_Left is widened by a scaled 5.
                    ' AdjustDataPictureLeft later sets the final left edge from YTickLabelsRight.
                    Dim Precision As Short = CShort(TickPrecision)
                    If Not (Precision < 3) Then
                        DataPicture_Left = DataPictureDefaultLeft + Base.ScaleX(5)
                    End If

                    YTickLabel(LabelIdx).Text = Base.FormatDecimals(TickValue, Precision)
                    If TickValue > 0 Then
                        YTickLabel(LabelIdx).Text = "+" & YTickLabel(LabelIdx).Text
                    End If
                    If TickValue = 0 Then
                        YTickLabel(LabelIdx).Text = "" & YTickLabel(LabelIdx).Text
                    End If

                    YTickLabel(LabelIdx).ForeColor = Color.Black
                    YTickLabel(LabelIdx).Visible = True
                    YTickLabel(LabelIdx).Size = TextRenderer.MeasureText(YTickLabel(LabelIdx).Text,
                                                                         YTickLabel(LabelIdx).Font)
                    ' FindLinearYPosition measures from the top of the chart. Subtracting the
                    ' label height divided by 2.3 puts the middle of the text near the tick line.
                    YTickLabel(LabelIdx).Top = CInt(DataPicture_Top + FindLinearYPosition(TickValue) -
                                                    YTickLabel(LabelIdx).Height / 2.3)
                    YTickLabel(LabelIdx).Left = Base.ScaleX(18)

                    ' Every Y label starts at Base.ScaleX(18). YTickLabelsRight keeps the right edge
                    ' of the most recently laid-out label, and AdjustDataPictureLeft reads it.
                    YTickLabelsRight = YTickLabel(LabelIdx).Left + YTickLabel(LabelIdx).Size.Width

                    ' A label whose bottom would reach the bottom edge of the chart is hidden
                    ' rather than drawn over the row below the chart.
                    If Not (YTickLabel(LabelIdx).Top + YTickLabel(LabelIdx).Size.Height <
                            DataPicture_Top + DataPicture_Height) Then
                        YTickLabel(LabelIdx).Visible = False
                    Else
                        YTickLabel(LabelIdx).BringToFront()
                    End If

                    LabelIdx += 1
                End If

                TickValue += TickStep
                Base.RoundToSignificantDigitsFloat(TickValue, TickPrecision, TickValue)
            Loop

            Do While LabelIdx < MaxTickLabels
                YTickLabel(LabelIdx).Visible = False
                LabelIdx += 1
            Loop

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Centres the title horizontally, just under the toolbar, or 2 pixels from the top when the
    ''' toolbar is hidden. A blank title is not moved. SetFormDimensions reserves the matching space
    ''' above the chart.
    ''' </summary>
    Public Sub AddTitleLabel()
        Try

            If PerWinPropertiesFormVisible Then
                PerWinPropertiesForm.UpdatePerWinForm_Text()
            End If

            If TitleLabel.Text.Trim.Length = 0 Then
                Exit Sub
            End If

            Dim StringSize As Size
            StringSize = TextRenderer.MeasureText(TitleLabel.Text, TitleLabel.Font)
            If ToolStrip1.Visible Then
                TitleLabel.Top = ToolStrip1.Height + 2
                TitleLabel.Left = CInt(ClientSize.Width / 2 - StringSize.Width / 2)
            Else
                TitleLabel.Top = 2
                TitleLabel.Left = CInt(ClientSize.Width / 2 - StringSize.Width / 2)
            End If
            TitleLabel.Refresh()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets the X title from the prefix for the periodogram type and centres it at the bottom of
    ''' the client area. For an empty range, or an XAxisMin of magnitude 1.0E+102 or more, the
    ''' prefix text is replaced.
    ''' </summary>
    Public Sub AddXAxisTitleLabel(ByVal XAxisMin As Double, ByVal XAxisMax As Double)
        Try

            If PerWinPropertiesFormVisible Then
                PerWinPropertiesForm.UpdatePerWinForm_Text()
            End If

            If ParentPerWin.Is2DWWZPerWin Then
                XAxisTitleLabel.Text = WWZXAxisTitleLabelPrefix
            Else
                XAxisTitleLabel.Text = XAxisTitleLabelPrefix
            End If

            If XAxisMin = XAxisMax OrElse
                Abs(XAxisMin) >= 1.0E+102 Then
                XAxisTitleLabel.Text = ""
            End If

            Dim XTitleLabelSize As Size
            XTitleLabelSize = TextRenderer.MeasureText(XAxisTitleLabel.Text,
                                                       XAxisTitleLabel.Font)

            XAxisTitleLabel.Top = ClientSize.Height - XTitleLabelSize.Height - 2
            XAxisTitleLabel.Left = CInt(ClientSize.Width / 2 - XTitleLabelSize.Width / 2)

            XAxisTitleLabel.Refresh()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the rotated Y title from the measured text with width and height swapped, since the
    ''' text runs vertically, and centres it vertically at the left edge. Example: text measuring 80
    ''' by 15 gives a label 15 wide and 80 tall, with its top at half the client height minus 40.
    ''' </summary>
    Public Sub AddYAxisTitleLabel()
        Try

            If PerWinPropertiesFormVisible Then
                PerWinPropertiesForm.UpdatePerWinForm_Text()
            End If

            If ParentPerWin.Is2DWWZPerWin Then
                YAxisTitleLabel.Text = WWZYAxisTitleLabelPrefix
            Else
                YAxisTitleLabel.Text = YAxisTitleLabelPrefix
            End If

            YAxisTitleLabel.Left = Base.ScaleX(1)

            Dim YTitleLabelSize As Size
            YTitleLabelSize = TextRenderer.MeasureText(YAxisTitleLabel.Text,
                                                       YAxisTitleLabel.Font)

            YAxisTitleLabel.Width = YTitleLabelSize.Height
            YAxisTitleLabel.Height = YTitleLabelSize.Width
            YAxisTitleLabel.Top = CInt(ClientSize.Height / 2 - YTitleLabelSize.Width / 2)
            YAxisTitleLabel.Refresh()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the title, X title and Y title labels again after a relayout. A hidden axis title
    ''' is left alone, and the properties window's copy of the form text is refreshed at both ends.
    ''' </summary>
    Private Sub RepositionLabels()
        Try

            AddTitleLabel()

            If Not ParentPerWin.Is2DWWZPerWin Then
                If XAxisTitleLabelPrefix.Length = 0 Then
                    XAxisTitleLabelPrefix = ""
                End If
            End If

            If XAxisTitleLabel.Visible Then
                AddXAxisTitleLabel(ParentPerWin.XAxisMinOvershootValue,
                                   ParentPerWin.XAxisMaxOvershootValue)
            End If

            If Not ParentPerWin.Is2DWWZPerWin Then
                If YAxisTitleLabelPrefix.Length = 0 Then
                    YAxisTitleLabelPrefix = ""
                End If
            End If

            If YAxisTitleLabel.Visible Then
                AddYAxisTitleLabel()
            End If

            If PerWinPropertiesFormVisible Then
                PerWinPropertiesForm.UpdatePerWinForm_Text()
            End If

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>Disegna il bordo dell'area dati.</summary>
    Private Sub DrawChartAreaBorder()
        Try

            Dim BorderRect As New Rectangle(0, 0, DataPicture_Width, DataPicture_Height)
            Using BorderGraphics As Graphics = Chart1.CreateGraphics()
                BorderGraphics.SmoothingMode = SmoothingMode.AntiAlias
                Dim BorderPen As New Pen(Color.Black)
                BorderPen.DashStyle = DashStyle.Solid
                BorderGraphics.DrawRectangle(BorderPen, BorderRect)
                BorderPen.Dispose()
            End Using

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Richiede il ridisegno del Chart1.</summary>
    Public Sub RefreshChart()
        ' Only invalidates Chart1. The drawing itself happens in Chart1_Paint, which redraws
        ' cursors, curve and overlays on the paint Graphics. PreventRedraw blocks this and
        ' RefreshGraphicForm alike.
        Try

            If PreventRedraw Then
                Exit Sub
            End If

            Chart1.Invalidate()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Maps a value in display units (hours when BaseIsDays is false) to a pixel offset inside the
    ''' chart by linear interpolation over the converted X range, independent of the chart axis.
    ''' Example: a range of 0 to 10 on a 500-pixel chart puts 4 at 4 / 10 × 500 = 200. A zero range
    ''' returns -1073741824 instead of dividing; an exception returns 0.
    ''' </summary>
    Private Function FindLinearXPosition(ByVal XValue As Double) As Integer
        Try

            Dim XAxisMin As Double = ParentPerWin.XAxisMinOvershootValue
            Dim XAxisMax As Double = ParentPerWin.XAxisMaxOvershootValue

            If Not ParentPerWin.BaseIsDays Then
                If ParentPerWin.UnitIsTime Then
                    XAxisMin *= 24.0
                    XAxisMax *= 24.0
                Else
                    XAxisMin /= 24.0
                    XAxisMax /= 24.0
                End If
            End If

            Dim XRange As Double = XAxisMax - XAxisMin
            If XRange = 0 Then
                Return -1073741824
            End If

            Return CInt((XValue - XAxisMin) / XRange * DataPicture_Width)

        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Same mapping for Y, measured from the top: the offset from the bottom is subtracted from the
    ''' full height. Example: Y from 0 to 40 on a 200-pixel chart puts 10 at (1 − 50 / 200) × 200 =
    ''' 150.
    ''' </summary>
    Private Function FindLinearYPosition(ByVal YValue As Double) As Integer
        Try

            Dim YAxisMin As Double = ParentPerWin.YAxisMinOvershootValue
            Dim YAxisMax As Double = ParentPerWin.YAxisMaxOvershootValue

            Dim YRange As Double = YAxisMax - YAxisMin
            If YRange = 0 Then
                Return -1073741824
            End If

            Dim YPosition As Double = (YValue - YAxisMin) / YRange * DataPicture_Height
            Return CInt((1 - YPosition / DataPicture_Height) * DataPicture_Height)

        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Paints a 5-pixel strip in the chart's back color just right of the data area, from y = 1
    ''' down. Example: a 500-pixel-wide chart has a 495-pixel data area, and the strip covers
    ''' columns 495 to 499.
    ''' </summary>
    Private Sub ClearChartRightEdge()
        Try

            If IsNothing(Graphics) Then
                Exit Sub
            End If

            Graphics.FillRectangle(New SolidBrush(Chart1.BackColor),
                                   New Rectangle(DataPicture_Width, 1, 5, DataPicture_Height))

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Sets toolbar states from the current cursors and method. Extremum needs both margin cursors,
    ''' the phase button needs the frequency cursor, and the CLEANest workbench shows only for that
    ''' method. A 2D WWZ periodogram hides the cursor and analysis tools, and nothing here shows
    ''' them again. It runs at the end of RefreshGraphicForm and on each plain repaint.
    ''' </summary>
    Private Sub AbilitiesControl()
        Try

            ExtremumToolStripButton.Enabled = LeftMarginCursorVisible AndAlso RightMarginCursorVisible
            PhaseWinAtFreqCursorToolStripButton.Enabled = FrequencyIndicatorVisible
            CLEANestWorkbenchToolStripButton.Visible =
                ParentPerWin.PeriodAnalysisMethod = Base.PMethod.cCleanestAnalysis

            If ParentPerWin.Is2DWWZPerWin Then
                LeftMarginCursorToolStripButton.Visible = False
                RightMarginCursorToolStripButton.Visible = False
                ExtremumToolStripButton.Visible = False
                PeriodToolStripButton.Visible = False
                PhaseWinAtFreqCursorToolStripButton.Visible = False
                SetUnsetFrequencyCursorToolStripButton.Visible = False
                ProminentPeriodsTableToolStripButton.Visible = False
                SignificanceAnalysisToolStripButton.Visible = False
                InfoToolStripButton.Visible = False
                PrewhiteningToolStripButton.Visible = False
                ToolStripSeparator1.Visible = False
                ToolStripSeparator2.Visible = False
                ToolStripSeparator3.Visible = False
                ToolStripSeparator4.Visible = False
            End If

            My.Forms.Belreno.UpdateMainMenuItemsAndMainToolStripItemsVisibility()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Right press on the chart. Over the extremum value label it opens this form's own copy menu.
    ''' Elsewhere it sets up the main form's shared context menu for a periodogram (copy, export,
    ''' properties, full view) and shows it at the pointer.
    ''' </summary>
    Private Sub MouseRightClick_CursorContextMenu(ByVal sender As Object,
                                                  ByVal eventLocation As Point)
        Try

            If IsMouseInProximityOfExtremumLabel(eventLocation.X, eventLocation.Y) Then
                ShowExtremumContextMenu()
                Exit Sub
            End If

            ' The shared menu keeps the items the last window showed (phase or light-curve ones).
            My.Forms.Belreno.SetRightClickMenuItemsVisible(False)
            My.Forms.Belreno.ShowFilterIDAutherCorMenuItem(False)
            My.Forms.Belreno.RightClick_CopyImageToClipboard.Visible = True
            My.Forms.Belreno.RightClick_CopyDataToClipboard.Text = ""
            My.Forms.Belreno.RightClick_CopyDataToClipboard.Visible = True
            My.Forms.Belreno.RightClick_ExportDataToFile.Visible = True
            My.Forms.Belreno.RightClick_ExportDataToFile.Enabled = Not ExportFormVisible
            My.Forms.Belreno.RightClick_ExportDataToFile.Text = ""
            My.Forms.Belreno.ToolStripSeparator11.Visible = True
            My.Forms.Belreno.RightClick_Properties.Visible = True
            My.Forms.Belreno.RightClick_FullView.Visible = True
            My.Forms.Belreno.ShowRightClickMenu(Me, eventLocation)

            My.Forms.Belreno.RightClick_CopyImageToPngFile.Visible = True
            My.Forms.Belreno.RightClick_ShowHideEEBLSfit.Visible = False

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The button arms placement rather than drawing. A checked button with no cursor lets the next
    ''' click on the chart place the cursor (see Chart1_MouseUp); unchecking removes a cursor that
    ''' is shown.
    ''' </summary>
    Private Sub LeftMarginCursorToolStripButton_Click(sender As Object,
                                                      e As EventArgs) Handles LeftMarginCursorToolStripButton.Click
        Try

            If LeftMarginCursorToolStripButton.Checked Then
                If LeftMarginCursorVisible Then
                    UnsetMarginCursor(MarginCursors.Left)
                End If
                LeftMarginCursorToolStripButton.Checked = False
            Else
                LeftMarginCursorToolStripButton.Checked = True
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same arming logic as the left margin button, for the right cursor.
    ''' </summary>
    Private Sub RightMarginCursorToolStripButton_Click(sender As Object,
                                                       e As EventArgs) Handles RightMarginCursorToolStripButton.Click
        Try

            If RightMarginCursorToolStripButton.Checked Then
                If RightMarginCursorVisible Then
                    UnsetMarginCursor(MarginCursors.Right)
                End If
                RightMarginCursorToolStripButton.Checked = False
            Else
                RightMarginCursorToolStripButton.Checked = True
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' An open phase window is brought to the front; otherwise a new one is built at the frequency
    ''' cursor.
    ''' </summary>
    Private Sub PhaseWinAtFreqCursorToolStripButton_Click(sender As Object,
                                                          e As EventArgs) Handles PhaseWinAtFreqCursorToolStripButton.Click
        Try

            If PhaseWinFormVisible Then
                PhaseWinForm.BringToFront()
                Exit Sub
            End If

            CreatePeriodAtFrequencyCursor()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Creates a phase window through the parent observation window and stamps it with the current
    ''' Julian date. It links the window to this form with InitAfterLoading, shows it, and places it
    ''' at the top right of this window.
    ''' </summary>
    Public Sub CreatePeriodAtFrequencyCursor()
        Try

            Base.set_wait_cursor(True)

            Dim NewPhaseWin As PhaseWindow
            NewPhaseWin = ParentObsWin.PhaseWinCreateNew(True)
            NewPhaseWin.CreationDateJD = Base.GetJulianDateNow()
            PhaseWinForm = ParentObsWin.PhaseWindowFormCreateNew(NewPhaseWin, True)
            PhaseWinForm.InitAfterLoading(Me, NewPhaseWin)
            Base.set_wait_cursor(True)
            PhaseWinForm.Show()
            RefreshFormsData()
            Base.SetWindowPlacement(Me, PhaseWinForm, Base.eWindowPlacementMethod.cTopRightPlacement)
            PhaseWinForm.Activate() 'RefreshFormsData brought the light-curve window to the front, over the new one

            Base.set_wait_cursor(False)

        Catch ex As Exception
            Base.set_wait_cursor(False)
        End Try

    End Sub

    ''' <summary>
    ''' Pattern shared by the tool buttons below: an open window is brought to the front; otherwise
    ''' a new one is created, linked to this form, shown and placed at the top right of this window.
    ''' </summary>
    Private Sub PerWinPropertiesToolStripButton_Click(sender As Object,
                                                      e As EventArgs) Handles PerWinPropertiesToolStripButton.Click
        Try

            If PerWinPropertiesFormVisible Then
                PerWinPropertiesForm.BringToFront()
                Exit Sub
            End If
            PerWinPropertiesForm = New PerWinPropertiesForm
            PerWinPropertiesForm.Initialize_Form(Me)

            PerWinPropertiesForm.Show()
            Base.SetWindowPlacement(Me, PerWinPropertiesForm, Base.eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub InfoToolStripButton_Click(sender As Object,
                                          e As EventArgs) Handles InfoToolStripButton.Click
        Try

            If PerWinInfoFormVisible Then
                PerWinInfoForm.BringToFront()
                Exit Sub
            End If
            PerWinInfoForm = New PerWinInfoForm
            PerWinInfoForm.InitPerInfo(Me)

            PerWinInfoForm.Show()
            Base.SetWindowPlacement(Me, PerWinInfoForm, Base.eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub HelpToolStripButton_Click(sender As Object,
                                          e As EventArgs) Handles HelpToolStripButton.Click
        Try

            My.Forms.Belreno.HelpToolStripButton.PerformClick()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub FullViewToolStripButton_Click(sender As Object,
                                              e As EventArgs) Handles FullViewToolStripButton.Click
        Try

            FullRefresh()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the frequency cursor. Unsetting also updates an open phase info window. Setting
    ''' places the cursor at ParentPerWin's active frequency and turns off a shown mean curve in the
    ''' phase window. Pending messages, such as the repaint, then run before the info window is
    ''' updated.
    ''' </summary>
    Private Sub SetUnsetFrequencyCursorToolStripButton_Click(sender As Object,
                                                             e As EventArgs) Handles SetUnsetFrequencyCursorToolStripButton.Click
        Try

            If FrequencyIndicatorVisible Then
                UnsetFrequencyCursor(False)

                If PhaseWinFormVisible AndAlso PhaseWinForm.PhaseWinInfoFormVisible Then
                    PhaseWinForm.PhaseWinInfoForm.UpdateWindow()
                End If
                Exit Sub
            End If

            ' A new frequency cursor starts at ParentPerWin.GetActiveFreq().
            FrequencyIndicatorFreq = ParentPerWin.GetActiveFreq()

            FrequencyIndicatorVisible = True

            RefreshChart()

            If PhaseWinFormVisible AndAlso PhaseWinForm.MeanCurveVisible Then
                PhaseWinForm.MeanCurveVisible = False
                PhaseWinForm.FitCurveToolStripButton.Checked = False
            End If

            Application.DoEvents()

            If PhaseWinFormVisible AndAlso PhaseWinForm.PhaseWinInfoFormVisible Then
                PhaseWinForm.PhaseWinInfoForm.UpdateWindow()
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub ProminentPeriodsTableToolStripButton_Click(sender As Object,
                                                           e As EventArgs) Handles ProminentPeriodsTableToolStripButton.Click
        Try

            If ProminentPeriodsFormVisible Then
                ProminentPeriodsForm.BringToFront()
                Exit Sub
            End If
            ProminentPeriodsForm = New ProminentPeriodsForm
            ProminentPeriodsForm.ProminentPeriodsForm_Init(Me)

            ProminentPeriodsForm.Show()
            Base.SetWindowPlacement(Me, ProminentPeriodsForm, Base.eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub CLEANestWorkbenchToolStripButton_Click(sender As Object,
                                                       e As EventArgs) Handles CLEANestWorkbenchToolStripButton.Click
        Try

            If CLEANestWBFormVisible Then
                CLEANestWBForm.BringToFront()
                Exit Sub
            End If

            ' A workbench that exists but is hidden and reports DGV_Initialized is shown again. If
            ' that check or the show throws, including when no workbench exists yet, the inner
            ' Catch falls through to creating a new one.
            Try
                If CLEANestWBForm.DGV_Initialized Then
                    CLEANestWBForm.Show()
                    CLEANestWBForm.BringToFront()
                    CLEANestWBFormVisible = True
                    Exit Sub
                End If
            Catch ex As Exception
            End Try

            CLEANestWBForm = New CLEANestWBForm
            CLEANestWBForm.Link_CLEANestWBForm(Me)
            CLEANestWBForm.Show()
            Base.SetWindowPlacement(Me, CLEANestWBForm, Base.eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub TextualViewToolStripButton_Click(sender As Object,
                                                 e As EventArgs) Handles TextualViewToolStripButton.Click
        Try

            If PerWinTextualViewFormVisible Then
                PerWinTextualViewForm.BringToFront()
                Exit Sub
            End If
            PerWinTextualViewForm = New PerWinTextualViewForm
            PerWinTextualViewForm.ShowPerWinTextualViewWnd(Me)

            PerWinTextualViewForm.Show()
            Base.SetWindowPlacement(Me, PerWinTextualViewForm, Base.eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub SignificanceAnalysisToolStripButton_Click(sender As Object,
                                                          e As EventArgs) Handles SignificanceAnalysisToolStripButton.Click
        Try

            If PeriodSignificanceFormVisible Then
                PeriodSignificanceForm.BringToFront()
                Exit Sub
            End If
            PeriodSignificanceForm = New PeriodSignificanceForm
            PeriodSignificanceForm.Init(Me)

            PeriodSignificanceForm.Show()
            Base.SetWindowPlacement(Me, PeriodSignificanceForm, Base.eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub PrewhiteningToolStripButton_Click(sender As Object,
                                                  e As EventArgs) Handles PrewhiteningToolStripButton.Click
        Try

            If PreWhiteningFormVisible Then
                PreWhiteningForm.BringToFront()
                Exit Sub
            End If
            PreWhiteningForm = New PreWhiteningForm
            PreWhiteningForm.LinkPreWhiteningForm(Me)

            PreWhiteningForm.Show()
            Base.SetWindowPlacement(Me, PreWhiteningForm, Base.eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Toggles the extremum cursor. Setting it takes the periodogram points between the two margin
    ''' cursors and asks UNIFIED_EXTREMUM_FIND for the extremum and its error. If the first call
    ''' fails, the values are negated and the call is repeated, so a minimum can be found as a
    ''' maximum of the negated curve or the reverse. On failure the routine's message is shown.
    ''' </summary>
    Private Sub ExtremumToolStripButton_Click(sender As Object,
                                              e As EventArgs) Handles ExtremumToolStripButton.Click
        Dim LeftFreq, RightFreq As Double
        Dim LeftFreqs, RightFreqs As Double()
        Dim FreqZero As Double
        Dim Times As Double()
        Dim ExtremumFreq As Double
        Dim ExtremumFreqERR As Double

        Try

            If ExtremumCursorVisible Then
                UnsetExtremumCursor()
                Exit Sub
            End If

            ' Minimum and Maximum order the cursors, so they can be placed either way round.
            ' Example: cursors at 0.5 and 0.3 give the range 0.3 to 0.5.
            LeftFreq = Base.Minimum(LeftMarginCursorFreq, RightMarginCursorFreq)
            RightFreq = Base.Maximum(LeftMarginCursorFreq, RightMarginCursorFreq)

            ' Under UnitIsTime the cursors hold periods, so they are inverted to frequencies
            ' before GetFrequenciesInRange and GetThetasInRange are called.
            If ParentPerWin.UnitIsTime Then
                LeftFreqs = ParentPerWin.GetFrequenciesInRange(1.0 / LeftFreq, 1.0 / RightFreq)
                RightFreqs = ParentPerWin.GetThetasInRange(1.0 / LeftFreq, 1.0 / RightFreq)
            Else
                LeftFreqs = ParentPerWin.GetFrequenciesInRange(LeftFreq, RightFreq)
                RightFreqs = ParentPerWin.GetThetasInRange(LeftFreq, RightFreq)
            End If

            FreqZero = LeftFreqs(0)

            Times = New Double(LeftFreqs.Count - 1) {}

            Dim Success As Boolean
            Dim CLibExitMsg As String

            ' Times are offsets from the first frequency multiplied by 24 × 60 × 60. Example:
            ' frequencies 1.0 and 1.001 give 0 and 86.4. If the range holds no points,
            ' LeftFreqs(0) above throws and the outer Catch leaves the cursor unchanged.
            For Idx As Long = 0 To LeftFreqs.Count - 1
                Times(Idx) = (LeftFreqs(Idx) - FreqZero) * 24 * 60 * 60
            Next

            Success = False
            CLibExitMsg = ""

            Try
                ' Success requires the call to return without an exception and with no message
                ' left in CLibExitMsg.
                KweeVanWoerden.UNIFIED_EXTREMUM_FIND(LeftFreqs.Count - 2, FreqZero, Times, RightFreqs, True,
                                            CLibExitMsg, ExtremumFreq, ExtremumFreqERR)
                Success = CLibExitMsg.Length = 0
            Catch ex As Exception
                CLibExitMsg = ""
                Success = False
            End Try

            If Not Success Then

                For Idx As Long = 0 To LeftFreqs.Count - 1
                    RightFreqs(Idx) = -RightFreqs(Idx)
                Next

                Try
                    KweeVanWoerden.UNIFIED_EXTREMUM_FIND(LeftFreqs.Count - 2, FreqZero, Times,
                                                RightFreqs, True, CLibExitMsg,
                                                ExtremumFreq, ExtremumFreqERR)
                    Success = CLibExitMsg.Length = 0
                Catch ex As Exception
                    CLibExitMsg = ""
                    Success = False
                End Try

            End If

            ' ExtremumCursorVisible follows Success. The button is checked only when a value was
            ' found, and the repaint then draws the line.
            ExtremumCursorVisible = Success
            If Success Then
                ExtremumCursorFreq = ExtremumFreq
                ExtremumCursorFreqErr = ExtremumFreqERR
                ExtremumToolStripButton.Checked = True
                RefreshChart()
            Else
                ExtremumToolStripButton.Checked = False
                MsgBox(CLibExitMsg, MsgBoxStyle.Critical, "Kwee van Woerden error")
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub NotePadToolStripButton_Click(sender As Object,
                                             e As EventArgs) Handles NotePadToolStripButton.Click
        Try

            If StickyNoteFormVisible Then
                StickyNoteForm.BringToFront()
                Exit Sub
            End If
            StickyNoteForm = New StickyNote
            StickyNoteForm.ShowForm(Me)
            ' Unlike most companion flags, this form sets StickyNoteFormVisible itself, right
            ' after ShowForm links the note to this window.
            StickyNoteFormVisible = True

            StickyNoteForm.Show()

            If StickyNoteTop = 0 AndAlso
                StickyNoteLeft = 0 Then

                Base.SetWindowPlacement(Me, StickyNoteForm, Base.eWindowPlacementMethod.cTopRightPlacement)

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Moves the frequency cursor by a thousandth of the visible X range, or ten times that for a
    ''' large step; moving left lowers the axis value. Under UnitIsTime the step applies to the
    ''' period and the result is inverted back. Example: X from 0 to 10, small step left from
    ''' frequency 0.25 (period 4): the period becomes 4 − 0.01 = 3.99 and the frequency about
    ''' 0.2506.
    ''' </summary>
    Public Sub MoveFrequencyCursor(ByVal MoveLeft As Boolean, ByVal SmallStep As Boolean)
        Try

            Dim CurrentVisibleFreq As Double = (ParentPerWin.XAxisMaxOvershootValue -
                                                ParentPerWin.XAxisMinOvershootValue) / 1000.0

            If Not MoveLeft Then
                CurrentVisibleFreq *= -1.0
            End If
            If Not SmallStep Then
                CurrentVisibleFreq *= 10
            End If

            If ParentPerWin.UnitIsTime Then

                Dim FrequencyIndicatorPeriod As Double
                FrequencyIndicatorPeriod = 1.0 / FrequencyIndicatorFreq

                FrequencyIndicatorPeriod -= CurrentVisibleFreq
                FrequencyIndicatorFreq = 1.0 / FrequencyIndicatorPeriod
            Else
                Dim FrequencyIndicatorPeriod As Double
                FrequencyIndicatorPeriod = FrequencyIndicatorFreq

                FrequencyIndicatorPeriod -= CurrentVisibleFreq
                FrequencyIndicatorFreq = FrequencyIndicatorPeriod
            End If

            ' Setting the clip also tests that the stored Graphics still works. If it throws, a
            ' new Graphics is created from Chart1 before the repaint is requested.
            Try
                Dim GraphicRegion As New Region(New Rectangle(0, 0,
                                                              DataPicture_Width,
                                                              DataPicture_Height))
                Graphics.SetClip(GraphicRegion,
                                 CombineMode.Replace)
            Catch ex As Exception
                Graphics = Chart1.CreateGraphics()
                If IsNothing(Graphics) Then
                    Exit Sub
                End If
            End Try

            RefreshChart()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Outside Chart1 the pointer returns to the default arrow; RefreshMouseLabel sets the
    ''' crosshair over the chart.
    ''' </summary>
    Private Sub PerWindowForm_MouseMove(sender As Object,
                                        e As MouseEventArgs) Handles Me.MouseMove
        Try

            Me.Cursor = Cursors.Default

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A right click on the form background outside the chart opens a color dialog. The chosen
    ''' color becomes the back color of both the form and Chart1, and the dialog's custom colors are
    ''' kept for later dialogs through SaveMemoryNow.
    ''' </summary>
    Private Sub PerWindowForm_MouseUp(sender As Object,
                                      e As MouseEventArgs) Handles Me.MouseUp
        Try

            If e.Button = MouseButtons.Right Then
                Me.Select()

                Dim BackColorDialog As ColorDialog
                BackColorDialog = New ColorDialog

                BackColorDialog.AnyColor = True
                BackColorDialog.FullOpen = False
                BackColorDialog.CustomColors = My.Forms.Belreno.PM.MainLevel.ColorDialogCustomColors

                If BackColorDialog.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
                    Me.Chart1.BackColor = BackColorDialog.Color
                    Me.BackColor = BackColorDialog.Color
                    My.Forms.Belreno.PM.MainLevel.ColorDialogCustomColors = BackColorDialog.CustomColors
                    My.Forms.Belreno.PM.SaveMemoryNow()
                    RefreshFormsData()
                End If
                BackColorDialog.Dispose()
            End If

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

#Region "Font Setting"

    ''' <summary>
    ''' Right click on the title changes its font and color. A change in font height triggers a full
    ''' relayout, because SetFormDimensions reserves space for the title; otherwise the title is
    ''' only re-centred.
    ''' </summary>
    Private Sub TitleLabel_MouseUp(ByVal sender As Object,
                                   ByVal e As MouseEventArgs) Handles TitleLabel.MouseUp
        Try

            If e.Button = MouseButtons.Right AndAlso
                TitleLabel.Visible Then

                Dim CurrentFont As FontDialog
                CurrentFont = SetNewSuperiorTitleLabelFont()
                If Not IsNothing(CurrentFont) Then
                    Dim FontSizeHasChanged As Boolean
                    FontSizeHasChanged = Not (CurrentFont.Font.Height =
                                              TitleLabel.Font.Height)

                    TitleLabel.Font = CurrentFont.Font
                    TitleLabel.ForeColor = CurrentFont.Color
                    RefreshFormsData()

                    If FontSizeHasChanged Then
                        RefreshGraphicForm(False)
                    Else
                        AddTitleLabel()
                    End If

                    CurrentFont.Dispose()
                End If

            End If

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' Opens a font dialog preset to the title's font and color, limited to 6 to 28 points. It
    ''' returns the dialog itself, still holding the choice, or Nothing on cancel; the caller reads
    ''' Font and Color from it and disposes it.
    ''' </summary>
    Public Function SetNewSuperiorTitleLabelFont() As FontDialog

        Me.Select()

        Dim CustomFont As New FontDialog
        CustomFont.ShowColor = True
        CustomFont.AllowSimulations = True
        CustomFont.ShowApply = False
        CustomFont.AllowScriptChange = False
        CustomFont.Font = TitleLabel.Font
        CustomFont.Color = TitleLabel.ForeColor
        CustomFont.MaxSize = 28
        CustomFont.MinSize = 6

        If CustomFont.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
            RefreshFormsData()
            Return CustomFont
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Left click edits the title in an input box. An empty answer, which InputBox also returns on
    ''' cancel, keeps the old title.
    ''' </summary>
    Private Sub TitleLabel_Click(ByVal sender As Object,
                                 ByVal e As MouseEventArgs) Handles TitleLabel.Click
        Try

            If e.Button = MouseButtons.Left AndAlso
                TitleLabel.Visible Then

                Me.Select()

                Dim CurrentTitle As String
                CurrentTitle = InputBox("", "", TitleLabel.Text)
                If CurrentTitle.Length <> 0 Then
                    TitleLabel.Text = CurrentTitle
                    AddTitleLabel()
                End If

                RefreshFormsData()
            End If

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' Same font handling as for the title, with a 12-point upper limit. A change in font height
    ''' triggers a full relayout; otherwise the X title is only re-centred.
    ''' </summary>
    Private Sub XAxisTitleLabel_MouseUp(ByVal sender As Object,
                                        ByVal e As MouseEventArgs) Handles XAxisTitleLabel.MouseUp
        Try

            If e.Button = MouseButtons.Right AndAlso
                XAxisTitleLabel.Visible Then

                Dim CurrentFont As FontDialog
                CurrentFont = SetNewXAxisTitleLabelFont()
                If Not IsNothing(CurrentFont) Then
                    Dim FontSizeHasChanged As Boolean
                    FontSizeHasChanged = Not (CurrentFont.Font.Height =
                                              XAxisTitleLabel.Font.Height)

                    XAxisTitleLabel.Font = CurrentFont.Font
                    XAxisTitleLabel.ForeColor = CurrentFont.Color
                    RefreshFormsData()

                    If FontSizeHasChanged Then
                        RefreshGraphicForm(False)
                    Else
                        AddXAxisTitleLabel(ParentPerWin.XAxisMinOvershootValue,
                                           ParentPerWin.XAxisMaxOvershootValue)
                    End If

                    CurrentFont.Dispose()
                End If

            End If

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try

    End Sub

    Public Function SetNewXAxisTitleLabelFont() As FontDialog

        Me.Select()

        Dim CustomFont As New FontDialog
        CustomFont.ShowColor = True
        CustomFont.AllowSimulations = True
        CustomFont.ShowApply = False
        CustomFont.AllowScriptChange = False
        CustomFont.Font = XAxisTitleLabel.Font
        CustomFont.Color = XAxisTitleLabel.ForeColor
        CustomFont.MaxSize = 12
        CustomFont.MinSize = 6

        If CustomFont.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
            RefreshFormsData()
            Return CustomFont
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' The X title of a 2D WWZ periodogram is fixed. For other periodograms the entered text
    ''' becomes XAxisTitleLabelPrefix, which later relayouts reuse.
    ''' </summary>
    Private Sub XAxisTitleLabel_Click(ByVal sender As Object,
                                      ByVal e As MouseEventArgs) Handles XAxisTitleLabel.Click
        Try

            If ParentPerWin.Is2DWWZPerWin Then
                Exit Sub
            End If

            If e.Button = MouseButtons.Left AndAlso
                XAxisTitleLabel.Visible Then

                Me.Select()

                Dim CurrentXTitle As String
                CurrentXTitle = InputBox("", "", XAxisTitleLabelPrefix)
                If CurrentXTitle.Length <> 0 Then
                    XAxisTitleLabelPrefix = CurrentXTitle
                    AddXAxisTitleLabel(ParentPerWin.XAxisMinOvershootValue,
                                       ParentPerWin.XAxisMaxOvershootValue)
                End If

                RefreshFormsData()
            End If

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' Same font handling for the Y title. Here RefreshFormsData runs after the label has been laid
    ''' out again.
    ''' </summary>
    Private Sub YAxisTitleLabel_MouseUp(ByVal sender As Object,
                                        ByVal e As MouseEventArgs) Handles YAxisTitleLabel.MouseUp
        Try

            If e.Button = MouseButtons.Right AndAlso
                YAxisTitleLabel.Visible Then

                Dim CurrentFont As FontDialog
                CurrentFont = SetNewYAxisTitleLabelFont()
                If Not IsNothing(CurrentFont) Then
                    Dim FontSizeHasChanged As Boolean
                    FontSizeHasChanged = Not (CurrentFont.Font.Height =
                                              YAxisTitleLabel.Font.Height)

                    YAxisTitleLabel.Font = CurrentFont.Font
                    YAxisTitleLabel.ForeColor = CurrentFont.Color
                    If FontSizeHasChanged Then
                        RefreshGraphicForm(False)
                    Else
                        AddYAxisTitleLabel()
                    End If
                    RefreshFormsData()

                    CurrentFont.Dispose()
                End If

            End If

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try

    End Sub

    Public Function SetNewYAxisTitleLabelFont() As FontDialog

        Me.Select()

        Dim CustomFont As New FontDialog
        CustomFont.ShowColor = True
        CustomFont.AllowSimulations = True
        CustomFont.ShowApply = False
        CustomFont.AllowScriptChange = False
        CustomFont.Font = YAxisTitleLabel.Font
        CustomFont.Color = YAxisTitleLabel.ForeColor
        CustomFont.MaxSize = 12
        CustomFont.MinSize = 6

        If CustomFont.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
            RefreshFormsData()
            Return CustomFont
        Else
            Return Nothing
        End If

    End Function

    Private Sub YAxisTitleLabel_Click(ByVal sender As Object,
                                      ByVal e As MouseEventArgs) Handles YAxisTitleLabel.Click
        Try

            If ParentPerWin.Is2DWWZPerWin Then
                Exit Sub
            End If

            If e.Button = MouseButtons.Left AndAlso
                YAxisTitleLabel.Visible Then

                Me.Select()

                Dim CurrentYTitle As String
                CurrentYTitle = InputBox("", "", YAxisTitleLabelPrefix)
                If CurrentYTitle.Length <> 0 Then
                    YAxisTitleLabelPrefix = CurrentYTitle
                    AddYAxisTitleLabel()
                End If

                RefreshFormsData()
            End If

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' The chosen color is also stored in MouseLabelDefaultColor, because RefreshMouseLabel resets
    ''' the label color from that field on every pointer move.
    ''' </summary>
    Private Sub MouseLabel_MouseUp(ByVal sender As Object,
                                   ByVal e As MouseEventArgs) Handles MouseLabel.MouseUp
        Try

            If e.Button = MouseButtons.Right AndAlso
                MouseLabel.Visible Then

                Dim CurrentFont As FontDialog
                CurrentFont = SetNewMouseLabelFont()
                If Not IsNothing(CurrentFont) Then
                    Dim FontSizeHasChanged As Boolean
                    FontSizeHasChanged = Not (CurrentFont.Font.Height =
                                              MouseLabel.Font.Height)

                    MouseLabel.Font = CurrentFont.Font
                    MouseLabelDefaultColor = CurrentFont.Color
                    MouseLabel.ForeColor = MouseLabelDefaultColor

                    If FontSizeHasChanged Then
                        RefreshGraphicForm(False)
                    Else
                        RepositionMouseLabel()
                    End If

                    RefreshFormsData()

                    CurrentFont.Dispose()
                End If

            End If

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' The dialog starts from MouseLabelDefaultColor rather than from the label's current color.
    ''' </summary>
    Public Function SetNewMouseLabelFont() As FontDialog

        Me.Select()

        Dim CustomFont As New FontDialog
        CustomFont.ShowColor = True
        CustomFont.AllowSimulations = True
        CustomFont.ShowApply = False
        CustomFont.AllowScriptChange = False
        CustomFont.Font = MouseLabel.Font
        CustomFont.Color = MouseLabelDefaultColor
        CustomFont.MaxSize = 12
        CustomFont.MinSize = 6

        If CustomFont.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
            RefreshFormsData()
            Return CustomFont
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region "Cursors proximity"

    ''' <summary>
    ''' Hit test for dragging: true when the pointer column is within a scaled 8 pixels of a shown
    ''' margin cursor, and the matching cursor is recorded in DraggingMarginCursorNumber. With no
    ''' margin cursor shown it also clears DraggingMarginCursor. Example at unit scale: with the
    ''' cursor at x = 200, a pointer at 205 hits and one at 208 misses.
    ''' </summary>
    Private Function IsMouseInProximityOfMarginCursors(ByVal eventX As Integer) As Boolean
        Try

            If Not LeftMarginCursorVisible AndAlso
                Not RightMarginCursorVisible Then
                DraggingMarginCursor = False
                Return False
            End If

            Dim CursorArrowX As Integer

            If LeftMarginCursorVisible Then
                CursorArrowX = FindPlotAreasValueOfX(LeftMarginCursorFreq)
                ' The left cursor is tested first, so when both are within Base.ScaleX(8) of the
                ' pointer the left one is dragged.
                If Abs(CursorArrowX - eventX) < Base.ScaleX(8) Then
                    DraggingMarginCursorNumber = MarginCursors.Left
                    Return True
                End If
            End If
            If RightMarginCursorVisible Then
                CursorArrowX = FindPlotAreasValueOfX(RightMarginCursorFreq)
                If Abs(CursorArrowX - eventX) < Base.ScaleX(8) Then
                    DraggingMarginCursorNumber = MarginCursors.Right
                    Return True
                End If
            End If

            Return False

        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>Verifica se il mouse si trova sopra la label del valore
    ''' dell'extremum cursor.</summary>
    Private Function IsMouseInProximityOfExtremumLabel(ByVal eventX As Integer,
                                                       ByVal eventY As Integer) As Boolean
        Try

            If Not ExtremumCursorVisible Then
                Return False
            End If

            Dim CursorArrowX As Integer

            If ParentPerWin.UnitIsTime Then
                CursorArrowX = FindPlotAreasValueOfX(1.0 / ExtremumCursorFreq)
            Else
                CursorArrowX = FindPlotAreasValueOfX(ExtremumCursorFreq)
            End If

            ' The value label counts as hit within Base.ScaleX(50) of the cursor horizontally, and in
            ' a band about 20 units high above the bottom of the data area. That band sits higher
            ' when the frequency label is shown below it.
            If Abs(CursorArrowX - eventX) < Base.ScaleX(50) Then

                Dim CursorBoxTopY As Integer
                If FrequencyIndicatorVisible Then
                    CursorBoxTopY = DataPicture_Height - Base.ScaleY(20)
                    If Base.IsInRange(eventY, CursorBoxTopY, CursorBoxTopY - Base.ScaleY(20)) Then
                        Return True
                    End If
                Else
                    ' Without the frequency label, any point less than a scaled 21 pixels above
                    ' the bottom of the data area counts, points below it included. Example: with
                    ' a data height of 300, rows from y = 280 down hit.
                    CursorBoxTopY = DataPicture_Height
                    If CursorBoxTopY - eventY < Base.ScaleY(21) Then
                        Return True
                    End If
                End If

            End If

            Return False

        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Hit test for the frequency cursor against its drawn X position, inverting to a period under
    ''' UnitIsTime. With the cursor hidden it also clears DraggingFrequencyCursor.
    ''' </summary>
    Private Function IsMouseInProximityOfFrequencyCursor(ByVal eventX As Integer) As Boolean
        Try

            If Not FrequencyIndicatorVisible Then
                DraggingFrequencyCursor = False
                Return False
            End If

            Dim CursorArrowX As Integer

            If ParentPerWin.UnitIsTime Then
                CursorArrowX = FindPlotAreasValueOfX(1.0 / FrequencyIndicatorFreq)
            Else
                CursorArrowX = FindPlotAreasValueOfX(FrequencyIndicatorFreq)
            End If

            ' Uses the same Base.ScaleX(8) catch width as the margin cursors.
            Return Abs(CursorArrowX - eventX) < Base.ScaleX(8)

        Catch ex As Exception
            Exit Function
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Opens this form's own menu, whose item copies the extremum text, at the pointer position
    ''' converted to form coordinates.
    ''' </summary>
    Private Sub ShowExtremumContextMenu()
        Try

            ContextMenuStrip1.Show(Me, Me.PointToClient(System.Windows.Forms.Cursor.Position))

        Catch ex As Exception
        End Try
    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(sender As Object,
                                                       e As EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        Try

            Clipboard.SetText(FindExtremumCursorText())

        Catch ex As Exception
        End Try
    End Sub

#Region "Rectangle selection"

    ''' <summary>
    ''' Draws the zoom rectangle from the pressed corner to the given point. The corners are
    ''' normalised so any drag direction gives a positive width and height. Example: start (300, 50)
    ''' and end (100, 150) give left 100, top 50, width 200 and height 100.
    ''' </summary>
    Private Sub DrawRectangleSelection(ByVal RectEndX As Integer, ByVal RectEndY As Integer)
        Try

            Dim RectBottom As Integer = Math.Max(RectEndY, RectStartY)
            Dim RectLeft As Integer = Math.Min(RectEndX, RectStartX)
            Dim RectRight As Integer = Math.Max(RectEndX, RectStartX)
            Dim RectTop As Integer = Math.Min(RectEndY, RectStartY)

            Dim SelectionRect As New Rectangle(RectLeft, RectTop,
                                               RectRight - RectLeft,
                                               RectBottom - RectTop)
            Dim SelectionPen As New Pen(Color.Black, 1)
            If DraggingRectSelection Then
                SelectionPen.DashStyle = DashStyle.Solid
            End If

            Graphics.DrawRectangle(SelectionPen, SelectionRect)
            SelectionPen.Dispose()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ends a rectangle drag. The end point is limited to RectSelectionMargin inside the right and
    ''' bottom edges of the data area, and both corners are converted to axis values. While
    ''' dragging, the four values become the new zoomed range and the window is laid out again with
    ''' the current chart rectangle.
    ''' </summary>
    Private Sub ManageRectangleSelection(ByVal EventX As Integer, ByVal EventY As Integer)
        Try

            RefreshChart()

            Dim RectEndX As Integer = CInt(Base.Minimum(EventX, DataPicture_Width - RectSelectionMargin))
            Dim RectEndY As Integer = CInt(Base.Minimum(EventY, DataPicture_Height - RectSelectionMargin))

            Dim XStartValue As Double = FindMouseLabelValueofX(RectStartX)
            Dim XEndValue As Double = FindMouseLabelValueofX(RectEndX)
            Dim YStartValue As Double = FindMouseLabelValueofY(RectStartY)
            Dim YEndValue As Double = FindMouseLabelValueofY(RectEndY)

            If DraggingRectSelection Then
                ParentPerWin.ZoomMode = True
                ParentPerWin.SetOvershootValues(XStartValue, XEndValue, YStartValue, YEndValue)
                RefreshFormForParameters(True)
                RefreshChart()
            Else
                ClearGridAndTickLabels()
                RefreshGraphicForm(True)
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Chart1 events"

    Private Sub Chart1_LostFocus(sender As Object, e As EventArgs) Handles Chart1.LostFocus
    End Sub

    ''' <summary>
    ''' Zooms with the wheel, using half the current width and height of the range. Wheel up widens
    ''' the range by that amount on each side; wheel down narrows it by half of that on each side.
    ''' Example: X from 0 to 8 gives 4, so up becomes −4 to 12 and down becomes 2 to 6.
    ''' </summary>
    Private Sub Chart1_MouseWheel(ByVal sender As Object,
                                  ByVal e As MouseEventArgs) Handles Chart1.MouseWheel
        Try

            Dim ZoomFactor As Double = 2
            Me.Select()
            ParentPerWin.ZoomMode = True

            ' If both maxima are zero or either is beyond 1.0E+102, the range is reset through
            ' ParentPerWin.SetOvershootValuesToZoomValues before zooming, and ZoomMode is set again afterwards.
            If (ParentPerWin.XAxisMaxOvershootValue = 0 AndAlso
                ParentPerWin.YAxisMaxOvershootValue = 0) OrElse
                Abs(ParentPerWin.XAxisMaxOvershootValue) > 1.0E+102 OrElse
                Abs(ParentPerWin.YAxisMaxOvershootValue) > 1.0E+102 Then

                ParentPerWin.SetOvershootValuesToZoomValues()

                ParentPerWin.ZoomMode = True

            End If

            Dim XTDistance, YADistance As Double
            XTDistance = Abs(ParentPerWin.XAxisMaxOvershootValue -
                             ParentPerWin.XAxisMinOvershootValue) / ZoomFactor
            YADistance = Abs(ParentPerWin.YAxisMaxOvershootValue -
                             ParentPerWin.YAxisMinOvershootValue) / ZoomFactor

            If e.Delta > 0 Then
                ' Here the Y bounds are passed to SetOvershootValues maximum first, as in Chart1_DoubleClick.
                ParentPerWin.SetOvershootValues(ParentPerWin.XAxisMinOvershootValue - XTDistance,
                                  ParentPerWin.XAxisMaxOvershootValue + XTDistance,
                                  ParentPerWin.YAxisMaxOvershootValue + YADistance,
                                  ParentPerWin.YAxisMinOvershootValue - YADistance)
            Else
                XTDistance /= ZoomFactor
                YADistance /= ZoomFactor
                ParentPerWin.SetOvershootValues(ParentPerWin.XAxisMinOvershootValue + XTDistance,
                                  ParentPerWin.XAxisMaxOvershootValue - XTDistance,
                                  ParentPerWin.YAxisMaxOvershootValue - YADistance,
                                  ParentPerWin.YAxisMinOvershootValue + YADistance)
            End If

            RefreshFormForParameters(True)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Takes focus when the pointer enters, so the chart receives MouseWheel events without a prior
    ''' click.
    ''' </summary>
    Private Sub Chart1_MouseEnter(sender As Object,
                                  e As EventArgs) Handles Chart1.MouseEnter
        Try

            If Not Chart1.Focused Then
                Chart1.Focus()
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Chart1_MouseDown(sender As Object,
                                 e As MouseEventArgs) Handles Chart1.MouseDown
        Try

            Me.Select()

            If e.Button = MouseButtons.Left Then
                ' Priority on a press: a margin cursor within Base.ScaleX(8) of the pointer, then the
                ' frequency cursor, otherwise a rectangle selection.
                If IsMouseInProximityOfMarginCursors(e.Location.X) Then
                    DraggingMarginCursor = True
                ElseIf IsMouseInProximityOfFrequencyCursor(e.Location.X) Then
                    DraggingFrequencyCursor = True
                Else
                    DraggingRectSelection = True
                End If

                ' The press position is stored on every left press. Chart1_MouseUp compares the
                ' release point with it, and Chart1_Paint and ManageRectangleSelection use it as
                ' the fixed corner.
                RectStartX = e.Location.X
                RectStartY = e.Location.Y
            ElseIf e.Button = MouseButtons.Right Then
                MouseRightClick_CursorContextMenu(Me, e.Location)
            End If

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Finishes what the press started. A release exactly at the press point is a click: it places
    ''' an armed margin cursor (left first, then right) or an armed frequency cursor at that column,
    ''' or else just clears the flags. A release elsewhere ends the drag; only a rectangle drag
    ''' changes the range, since a cursor drag has already updated its value while painting.
    ''' </summary>
    Private Sub Chart1_MouseUp(sender As Object,
                               e As MouseEventArgs) Handles Chart1.MouseUp
        Try

            If Not DraggingRectSelection AndAlso
                Not DraggingMarginCursor AndAlso
                Not DraggingFrequencyCursor Then
                Exit Sub
            End If

            If e.X = RectStartX AndAlso
                e.Y = RectStartY AndAlso
                e.Button = MouseButtons.Left Then

                If LeftMarginCursorToolStripButton.Checked AndAlso
                    Not LeftMarginCursorVisible Then

                    DraggingRectSelection = False

                    LeftMarginCursorVisible = True
                    LeftMarginCursorFreq = FindMouseLabelValueofX(e.X)
                    RefreshChart()
                    Exit Sub
                End If

                If RightMarginCursorToolStripButton.Checked AndAlso
                    Not RightMarginCursorVisible Then

                    DraggingRectSelection = False

                    RightMarginCursorVisible = True
                    RightMarginCursorFreq = FindMouseLabelValueofX(e.X)
                    RefreshChart()
                    Exit Sub
                End If

                If SetUnsetFrequencyCursorToolStripButton.Checked AndAlso
                    Not FrequencyIndicatorVisible Then

                    DraggingRectSelection = False

                    FrequencyIndicatorVisible = True
                    ' The click column is read as an axis value; under UnitIsTime that value is a
                    ' period and is inverted to the stored frequency.
                    FrequencyIndicatorFreq = If(ParentPerWin.UnitIsTime, 1.0 / FindMouseLabelValueofX(e.X), FindMouseLabelValueofX(e.X))
                    RefreshChart()
                    Exit Sub
                End If

                DraggingRectSelection = False
                DraggingMarginCursor = False
                DraggingFrequencyCursor = False
                Exit Sub
            End If

            If DraggingRectSelection Then
                ManageRectangleSelection(e.X, e.Y)
                DraggingRectSelection = False
            ElseIf DraggingMarginCursor Then
                DraggingMarginCursor = False
            ElseIf DraggingFrequencyCursor Then
                DraggingFrequencyCursor = False
            End If

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' During a drag each move only invalidates the chart, and Chart1_Paint reads the pointer to
    ''' redraw the rectangle or the moved cursor. Moving a margin cursor first drops the extremum
    ''' cursor. Without a drag the coordinate readout is updated instead.
    ''' </summary>
    Private Sub Chart1_MouseMove(sender As Object,
                                 e As MouseEventArgs) Handles Chart1.MouseMove
        Try

            If LastMouseX = e.X AndAlso
                LastMouseY = e.Y Then
                Exit Sub
            End If

            LastMouseX = e.X
            LastMouseY = e.Y

            If DraggingRectSelection Then
                RefreshChart()
            ElseIf DraggingMarginCursor Then
                UnsetExtremumCursor()
                RefreshChart()
            ElseIf DraggingFrequencyCursor Then
                RefreshChart()
            Else
                RefreshMouseLabel(sender, e)
            End If

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Central drawing pass. The paint Graphics is stored in the Graphics field for all the Draw
    ''' methods, then one of four cases runs: rectangle drag, margin cursor drag, frequency cursor
    ''' drag, or a plain repaint. The drag cases use the current pointer position, and only when
    ''' both its coordinates differ from the press point. Every case redraws the cursors, curve and
    ''' overlays on the freshly painted chart.
    ''' </summary>
    Private Sub Chart1_Paint(sender As Object,
                             e As PaintEventArgs) Handles Chart1.Paint
        Try

            Dim RectEndPoint As Point
            RectEndPoint = Chart1.PointToClient(Control.MousePosition)

            Graphics = e.Graphics

            If DraggingRectSelection AndAlso
                RectEndPoint.X <> RectStartX AndAlso
                RectEndPoint.Y <> RectStartY Then

                DrawRectangleSelection(RectEndPoint.X, RectEndPoint.Y)

                DrawMarginCursor(MarginCursors.Left)
                DrawMarginCursor(MarginCursors.Right)

                DrawExtremumCursor()

                DrawPeaks()
                DrawOverlays(True)

            ElseIf DraggingMarginCursor AndAlso
                    RectEndPoint.X <> RectStartX AndAlso
                    RectEndPoint.Y <> RectStartY Then

                ' The dragged cursor takes the axis value under the pointer; the other cursor is
                ' redrawn unchanged.
                If DraggingMarginCursorNumber = MarginCursors.Left Then
                    LeftMarginCursorFreq = FindMouseLabelValueofX(RectEndPoint.X)
                End If

                If DraggingMarginCursorNumber = MarginCursors.Right Then
                    RightMarginCursorFreq = FindMouseLabelValueofX(RectEndPoint.X)
                End If

                DrawMarginCursor(MarginCursors.Left)
                DrawMarginCursor(MarginCursors.Right)

                DrawExtremumCursor()

                DrawPeaks()
                DrawOverlays(False)

            ElseIf DraggingFrequencyCursor AndAlso
                    RectEndPoint.X <> RectStartX AndAlso
                    RectEndPoint.Y <> RectStartY Then

                If ParentPerWin.UnitIsTime Then
                    FrequencyIndicatorFreq = 1.0 / FindMouseLabelValueofX(RectEndPoint.X)
                Else
                    FrequencyIndicatorFreq = FindMouseLabelValueofX(RectEndPoint.X)
                End If

                DrawMarginCursor(MarginCursors.Left)
                DrawMarginCursor(MarginCursors.Right)

                DrawExtremumCursor()

                DrawPeaks()
                DrawOverlays(False)

                ' While the frequency cursor is dragged, each paint turns off the phase window's
                ' mean curve and refreshes its info window.
                If PhaseWinFormVisible Then
                    PhaseWinForm.MeanCurveVisible = False
                    PhaseWinForm.FitCurveToolStripButton.Checked = False

                    If PhaseWinForm.PhaseWinInfoFormVisible Then
                        PhaseWinForm.PhaseWinInfoForm.UpdateWindow()
                    End If
                End If

            Else

                ' In a plain repaint, a margin cursor is drawn only while its button is still
                ' checked.
                If LeftMarginCursorToolStripButton.Checked AndAlso
                    LeftMarginCursorVisible Then
                    DrawMarginCursor(MarginCursors.Left)
                End If
                If RightMarginCursorToolStripButton.Checked AndAlso
                    RightMarginCursorVisible Then
                    DrawMarginCursor(MarginCursors.Right)
                End If

                DrawExtremumCursor()

                DrawPeaks()
                DrawOverlays(False)
                AbilitiesControl()

            End If

            ClearChartRightEdge()

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' A double click on the frequency cursor opens the period input window, centred on this form.
    ''' Anywhere else it zooms out, adding half the range on each side. Example: X from 2 to 6
    ''' becomes 0 to 8.
    ''' </summary>
    Private Sub Chart1_DoubleClick(sender As Object,
                                   e As MouseEventArgs) Handles Chart1.DoubleClick
        Try

            If IsMouseInProximityOfFrequencyCursor(e.X) Then

                If PeriodInputFormVisible Then
                    PeriodInputForm.BringToFront()
                    Exit Sub
                End If

                PeriodInputForm = New PerWinPeriodInputForm
                PeriodInputForm.BindToPerWindow(Me)
                PeriodInputForm.Show()
                Base.SetWindowPlacement(Me, PeriodInputForm, Base.eWindowPlacementMethod.cCenteredPlacement)

            Else
                Me.Select()
                ParentPerWin.ZoomMode = True

                If (ParentPerWin.XAxisMaxOvershootValue = 0 AndAlso
                    ParentPerWin.YAxisMaxOvershootValue = 0) OrElse
                    Abs(ParentPerWin.XAxisMaxOvershootValue) > 1.0E+102 OrElse
                    Abs(ParentPerWin.YAxisMaxOvershootValue) > 1.0E+102 Then

                    ParentPerWin.SetOvershootValuesToZoomValues()

                    ParentPerWin.ZoomMode = True

                End If

                Dim XTDistance, YADistance As Double
                XTDistance = Abs(ParentPerWin.XAxisMaxOvershootValue -
                                 ParentPerWin.XAxisMinOvershootValue) / 2
                YADistance = Abs(ParentPerWin.YAxisMaxOvershootValue -
                                 ParentPerWin.YAxisMinOvershootValue) / 2

                ParentPerWin.SetOvershootValues(ParentPerWin.XAxisMinOvershootValue - XTDistance,
                                  ParentPerWin.XAxisMaxOvershootValue + XTDistance,
                                  ParentPerWin.YAxisMaxOvershootValue + YADistance,
                                  ParentPerWin.YAxisMinOvershootValue - YADistance)

                RefreshFormForParameters(True)
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "MouseLabel"

    ''' <summary>
    ''' Updates the coordinate readout and the crosshair. X is interpolated linearly across
    ''' DataPicture_Width from the pointer column, and Y comes from the chart axis; both are rounded
    ''' to the configured digit counts before formatting. Past the right edge of the data area the
    ''' arrow cursor returns and the label keeps its last text. Example: X from 0 to 10 on a
    ''' 500-pixel area, pointer at 125, gives 2.5.
    ''' </summary>
    Private Sub RefreshMouseLabel(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try

            If Not MouseLabel.Visible Then
                Exit Sub
            End If

            If Abs(ParentPerWin.XAxisMinOvershootValue) > 9.99E+101 Then
                Exit Sub
            End If

            If e.X > DataPicture_Width Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            Me.Cursor = My.Forms.Belreno.BlackCrosshairCursor

            Dim LabelSize As Size
            Dim XAxisMin As Double = ParentPerWin.XAxisMinOvershootValue
            Dim XAxisMax As Double = ParentPerWin.XAxisMaxOvershootValue
            Dim XRange As Double = XAxisMax - XAxisMin

            Dim XValue As Double = e.X / DataPicture_Width * XRange
            XValue += XAxisMin
            Dim YValue As Double = FindMouseLabelValueofY(e.Y)

            XValue = Math.Round(XValue, CInt(My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits))
            YValue = Math.Round(YValue, CInt(My.Forms.Belreno.PM.MainLevel.BrightnessSignificantDigits))

            MouseLabel.Text = FindPerWindowMouseLabelString(XValue, YValue)
            MouseLabel.Font = New Font(MouseLabel.Font, FontStyle.Regular)
            MouseLabel.ForeColor = MouseLabelDefaultColor

            LabelSize = TextRenderer.MeasureText(MouseLabel.Text, MouseLabel.Font)
            MouseLabel.Left = ClientSize.Width - LabelSize.Width - 2
            MouseLabel.Top = ClientSize.Height - LabelSize.Height - 2

        Catch ex As Exception
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>Formatta la mouse label a seconda che le unità siano giorni
    ''' o tempo.</summary>
    ''' <param name="XValue">valore sull'asse X</param>
    ''' <param name="YValue">valore sull'asse Y</param>
    Private Function FindPerWindowMouseLabelString(ByVal XValue As Double,
                                                   ByVal YValue As Double) As String
        ' Builds the bracketed readout of X and Y. Except for a 2D WWZ periodogram it also shows
        ' the reciprocal of X, so a period appears with its frequency and the reverse. When
        ' BaseIsDays is false the values are converted with 24: under UnitIsTime X × 24 with 1 / X
        ' / 24, otherwise X / 24 with 24 / X. Example: X = 0.5 under UnitIsTime shows 12 and about
        ' 0.083.
        Try

            If ParentPerWin.BaseIsDays Then
                If ParentPerWin.Is2DWWZPerWin Then
                    Return "[" & Base.FormatDecimals(XValue, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits) &
                           "" & Base.FormatDecimals(YValue, My.Forms.Belreno.PM.MainLevel.BrightnessSignificantDigits) & "]"
                End If

                Return "[" & Base.FormatDecimals(XValue, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits) &
                       "" & Base.FormatDecimals(1.0 / XValue, My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits) &
                       "" & Base.FormatDecimals(YValue, My.Forms.Belreno.PM.MainLevel.BrightnessSignificantDigits) & "]"
            End If

            If ParentPerWin.UnitIsTime Then
                If ParentPerWin.Is2DWWZPerWin Then
                    Return "[" & Base.FormatDecimals(XValue * 24.0, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits) &
                           "" & Base.FormatDecimals(YValue, My.Forms.Belreno.PM.MainLevel.BrightnessSignificantDigits) & "]"
                End If

                Return "[" & Base.FormatDecimals(XValue * 24.0, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits) &
                       "" & Base.FormatDecimals(1.0 / XValue / 24.0, My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits) &
                       "" & Base.FormatDecimals(YValue, My.Forms.Belreno.PM.MainLevel.BrightnessSignificantDigits) & "]"
            End If

            If ParentPerWin.Is2DWWZPerWin Then
                Return "[" & Base.FormatDecimals(XValue / 24.0, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits) &
                       "" & Base.FormatDecimals(YValue, My.Forms.Belreno.PM.MainLevel.BrightnessSignificantDigits) & "]"
            End If

            Return "[" & Base.FormatDecimals(XValue / 24.0, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits) &
                   "" & Base.FormatDecimals(1.0 / XValue * 24.0, My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits) &
                   "" & Base.FormatDecimals(YValue, My.Forms.Belreno.PM.MainLevel.BrightnessSignificantDigits) & "]"

        Catch ex As Exception
            Exit Function
        End Try
    End Function

#End Region

    Private Sub FormSelected()
    End Sub

    ''' <summary>
    ''' Reruns the analysis for this periodogram's method: it clicks the observation window's period
    ''' button and then starts the analysis through its PeriodMethodForm, passing ParentPerWin.
    ''' </summary>
    Private Sub PeriodToolStripButton_Click(sender As Object,
                                            e As EventArgs) Handles PeriodToolStripButton.Click
        Try

            ParentObsWin.ObsWinForm.PeriodToolStripButton.PerformClick()
            ParentObsWin.ObsWinForm.PeriodMethodForm.StartPeriodAnalysis(ParentObsWin.ObsWinForm,
                                                          ParentPerWin.PeriodAnalysisMethod,
                                                          ParentPerWin)

        Catch ex As Exception
        End Try
    End Sub

#Region "Axis and Scales"

    ''' <summary>Proprietà che ottiene / modifica lo spessore della linea 
    ''' della serie dati.</summary>
    Public Property DataPicture_DrawWidth() As Integer
        Get
            ' Reads and writes the line width of whichever series DataSerie refers to at the time.
            Return DataSerie.BorderWidth
        End Get
        Set(ByVal value As Integer)
            DataSerie.BorderWidth = value
        End Set
    End Property
    ''' <summary>Proprietà che ottiene / modifica il valore della larghezza 
    ''' DataRectangle.</summary>
    ''' <value>Larghezza del DataRectangle (la larghezza di ChartArea risente 
    ''' del valore della proprietà ChartArea.Position.Width).</value>
    Public Property DataPicture_Width() As Integer
        Get
            ' The getter returns the ChartArea's width, 99 % of Chart1, while the setter sets the
            ' whole Chart1 width. Example: setting 500 reads back as CInt(495) = 495. Code that
            ' needs the right edge of the drawn area uses the getter.
            Return CInt(Chart1.Width * (ChartArea.Position.Width / 100))
        End Get
        Set(ByVal value As Integer)
            Chart1.Width = value
        End Set
    End Property
    ''' <summary>Property che ottiene / modifica l'altezza del DataRectangle 
    ''' (altezza del Chart x percentuale dell'altezza assegnata).</summary>
    ''' <value>Altezza del ChartArea.</value>
    Public Property DataPicture_Height() As Integer
        Get
            ' The area spans 100 % of the chart height, so a value set here reads back unchanged.
            Return CInt(Chart1.Height * (ChartArea.Position.Height / 100))
        End Get
        Set(ByVal value As Integer)
            Chart1.Height = value
        End Set
    End Property
    ''' <summary>Proprietà che permette di prendere o modificare il top 
    ''' del rettangolo dati.</summary>
    Public Property DataPicture_Top() As Integer
        Get
            ' DataPicture_Top and DataPicture_Left place Chart1 on the form; the tick labels are
            ' positioned relative to them.
            Return Chart1.Top
        End Get
        Set(ByVal ValueoTop As Integer)
            Chart1.Top = ValueoTop
        End Set
    End Property

    Public Property DataPicture_Left() As Integer
        Get
            Return Chart1.Left
        End Get
        Set(ByVal Value As Integer)
            Chart1.Left = Value
        End Set
    End Property

    ''' <summary>Svuota la GridSerie e i testi delle labels dei tick.</summary>
    Public Sub ClearGridAndTickLabels()
        ' Removes every grid point and empties the tick texts. It must run before each grid
        ' rebuild, because the grid routines only append points. Each axis loop has its own Try,
        ' so an exception on one axis does not stop the other from being cleared.
        Try

            GridSerie.Points.Clear()

            Try
                For Idx As Integer = 0 To XTickLabel.Count - 1
                    XTickLabel(Idx).Text = ""
                Next
            Catch ex As Exception
            End Try
            Try
                For Idx As Integer = 0 To YTickLabel.Count - 1
                    YTickLabel(Idx).Text = ""
                Next
            Catch ex As Exception
            End Try

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

#End Region

#Region "Images and redraw requests"

    ''' <summary>The plot area alone (Chart1 with its curve and cursors), e.g. for printing.</summary>
    Public Function GetDataBitmap() As Bitmap
        Try
            ' The image contains what Chart1_Paint draws, such as the curve and cursors, not only
            ' the chart's own series.
            Dim Bmp As New Bitmap(Chart1.Width, Chart1.Height)
            Chart1.DrawToBitmap(Bmp, New Rectangle(0, 0, Chart1.Width, Chart1.Height))
            ' Chart1_Paint took the bitmap's Graphics, so the screen is painted again.
            RefreshChart()
            Return Bmp
        Catch ex As Exception
            Base.LogException(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The window's client area without the tool strip and mouse label, framed by a black line.
    ''' It is composed from the child controls, since Form.DrawToBitmap draws none under Mono.
    ''' </summary>
    Public ReadOnly Property CopyPerWindowImagetoBMP As Bitmap
        Get
            Try
                Dim MLVisibility As Boolean = MouseLabel.Visible
                MouseLabel.Visible = False
                Dim Top As Integer = If(ToolStrip1.Visible, ToolStrip1.Height, 0)
                Dim Bmp As New Bitmap(ClientSize.Width, ClientSize.Height - Top)
                Using G As Graphics = System.Drawing.Graphics.FromImage(Bmp)
                    G.Clear(BackColor)
                End Using
                ' Controls are drawn from the last index to the first, each at its client position
                ' shifted up by the toolbar height, so controls earlier in the collection end up
                ' on top, as on screen. Example: with a 30-pixel toolbar, a label at top 100 lands
                ' at 70.
                For i As Integer = Controls.Count - 1 To 0 Step -1
                    Dim Ctl As Control = Controls(i)
                    If Ctl.Visible AndAlso Ctl IsNot ToolStrip1 Then
                        Ctl.DrawToBitmap(Bmp, New Rectangle(Ctl.Left, Ctl.Top - Top, Ctl.Width, Ctl.Height))
                    End If
                Next
                ' The mouse label is shown again and the chart repainted, because drawing Chart1
                ' into the bitmap left its Graphics stored by Chart1_Paint.
                MouseLabel.Visible = MLVisibility
                RefreshChart()
                Using G As Graphics = System.Drawing.Graphics.FromImage(Bmp)
                    G.DrawRectangle(Pens.Black, 0, 0, Bmp.Width - 1, Bmp.Height - 1)
                End Using
                Return Bmp
            Catch ex As Exception
                Base.LogException(ex, True)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Called after the open tool windows changed what the periodogram shows (e.g. the peaks
    ''' ticked in the table). With RepaintNow the chart is painted at once, so lines drawn
    ''' straight afterwards land on the new picture.
    ''' </summary>
    Public Sub FindAndDisplayErrorBar(ByVal RepaintNow As Boolean)
        RefreshChart()
        ' Control.Update makes the pending paint run at once instead of waiting for the message
        ' loop.
        If RepaintNow AndAlso Not PreventRedraw Then Chart1.Update()
    End Sub

    ''' <summary>
    ''' The frequency cursor was moved from outside (cursor value window); the chart, and through
    ''' its paint the table, value and phase windows, follow when Redraw is set.
    ''' </summary>
    Public Sub XLRange_Changed(ByVal Redraw As Boolean)
        ' Nothing is redrawn while the frequency cursor is hidden or Redraw is False.
        If FrequencyIndicatorVisible AndAlso Redraw Then RefreshChart()
    End Sub

    ''' <summary>
    ''' After a program-wide display change: the open info window and prominent periods table are
    ''' filled again when UpdateTools is set.
    ''' </summary>
    Public Sub ReDrawRightGraph(ByVal UpdateTools As Boolean)
        ' The chart is invalidated in every case. The info window and prominent periods table are
        ' refreshed only when UpdateTools is set and they are open.
        Try
            RefreshChart()
            If Not UpdateTools Then Exit Sub
            If PerWinInfoFormVisible Then PerWinInfoForm.UpdateWindow()
            If ProminentPeriodsFormVisible Then
                ProminentPeriodsForm.Prominent_Periods_AddRow()
                ProminentPeriodsForm.ProminentPeriods_FillTable(True)
            End If
        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

#End Region

End Class
