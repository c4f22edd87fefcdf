Imports System.Windows.Forms.DataVisualization.Charting

Imports Belreno.MainForm
Imports System.Drawing.Drawing2D
Imports Digitalis.GUI.Controls
Imports System.Drawing.Imaging
Imports System.Reflection

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ObsWindowForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field is Nothing until InitializeComponent assigns it. Any Handles clause on
    ''' it is attached at that assignment, and assigning a different instance later moves those
    ''' handlers to the new one.
    ''' </summary>
    Friend WithEvents pTBar As System.Windows.Forms.ToolStrip
    Friend WithEvents pShowStarPointsButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents pShowMultiOBS As System.Windows.Forms.ToolStripButton
    Friend WithEvents pToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pShowExtremumCursorsButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents pShowFittingButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents pShowMarginCursors As System.Windows.Forms.ToolStripButton
    Friend WithEvents pShowXDataButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents pShowErrorButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents pToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pCleanLPButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents pToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents YorTAxisRotationButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents XorJDAxisRotationButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents pShowMinMaxXCursorsButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents pMiddleJDButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents pToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents pToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents pToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents pToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents pToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents pToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents pToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ObsWinChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents LowestTimeSpanLabel As System.Windows.Forms.Label
    Friend WithEvents MiddleTimeSpanLabel As System.Windows.Forms.Label
    Friend WithEvents UpperTimeSpanLabel As System.Windows.Forms.Label
    Friend WithEvents HelioCorrectAllSelectionButton As System.Windows.Forms.Button
    Friend WithEvents ObsWinTools_TimeVarianceButton As System.Windows.Forms.Button
    Friend WithEvents ObsWinTools_PopupSliderPanel As System.Windows.Forms.Button
    Friend WithEvents ObsWinTools_ExtraButton As System.Windows.Forms.Button
    Friend WithEvents WindowContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ModifyCustomKeysToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomKeysToolStripMenu As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents UsingAKeyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportDataTotXYToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyDataToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommandLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormsAbbreviationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AAVSOContributorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AAVSOBandsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddObservationSetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunPeriodAnalysisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ObjectLightCurvesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunTimeVarianceStatisticsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunSlidingWindowPanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdvancedLCFittingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "Properties..."
    ' the parent of a ObsWindowForm is the actual window for the imported lightcurve
    Public ParentObsWin As ObsWindow

    ' -------------------------------------------------------------------------------------------------------------------------------
    ' needed to help in the overload of drawing an ObsSet when that ObsSet only has one ObsDetail in it, prevents unnecessary 
    ' CullObs() executions upon _each_ and every ObsSet re-draw
    Public MostRecentActiveObsSet As New ObsSet
    ' -------------------------------------------------------------------------------------------------------------------------------

    ' --------------------- the ObsWindowForms Chart and its ChartArea within which all the Series live
    Public WithEvents Chart1 As New System.Windows.Forms.DataVisualization.Charting.Chart()
    ' The following are members of Chart1:
    Dim ChartArea1 As New System.Windows.Forms.DataVisualization.Charting.ChartArea
    ' The ChartArea's Graphics instance, used to directly paint on the chart area:
    Public ChartAreaGraphics As System.Drawing.Graphics
    ''' <summary>
    ''' These Series exist from construction but belong to no chart until they are added to a
    ''' chart's Series collection.
    ''' </summary>
    Dim ObsSerie As New Series
    Dim XAxisSerieRef As New Series
    Dim XAxisSerieTop As New Series
    Dim XAxisSerieBottom As New Series
    Dim TTAxisSerieRef As New Series

    ' Variables used to keep track of the number of visible series in the chart:
    Dim SerieIndex As Integer = 0
    Dim CursorSerie As New Series

    ' to aid in unhighlighting the highlighted marker when exiting the observation's tooltip:
    Dim StoredColor As Drawing.Color = Drawing.Color.FromArgb(255, 240, 240, 240)

    Public MouseLabelDefaultColor As Drawing.Color = Drawing.Color.Blue
    Const ML_GUTTER_X As Integer = 2            ' the x- and y- padding distances
    Const ML_GUTTER_Y As Integer = 2
    Const LABEL_GUTTER_X As Integer = 2
    Const LABEL_GUTTER_Y As Integer = 2
    ''' <summary>
    ''' Magnitudes grow numerically as a star dims, so a reversed Y axis is what puts brighter
    ''' points higher. Every new window starts with it False.
    ''' </summary>
    Public ReverseYAxis As Boolean = False      ' if Y axis is reversed (which is normal to visual presentation of lightcurves) then user can mouse-click
    ' from the Reverse Y context menu option to set it True or False

    ' Define the window's context menu properties:
    Public GridColor As Color = Color.LightGray
    Public GridLengthXAxis As Integer = 50
    Public GridLengthYAxis As Integer = 50
    Public GridLineWidth As Short = 1
    Public GridLineStyle As ChartDashStyle = ChartDashStyle.Dot

    Public MarginCursorColor As Color = Color.Lime
    Public MarginCursorLineWidth As Short = 2
    Public MarginCursorLineStyle As ChartDashStyle = ChartDashStyle.Dash

    Public ExtremumColor As Color = Color.Red
    Public ExtremumLineWidth As Short = 2
    Public ExtremumLineStyle As ChartDashStyle = ChartDashStyle.Dash

    Public TrendlineColor As Color = Color.Blue
    Public TrendlineLineWidth As Short = 2
    Public TrendlineLineStyle As ChartDashStyle = ChartDashStyle.Solid

    ' ------------------------------------------ XAxisTitleLabel and YAxisTitleLabel and TimeBrightnessOffset settings -------------------------------------------------
    ' XAxisTitleLabel will be an ordinary label, will not use ObsSet properties, likewise for TimeBrightnessOffset
    Dim XAxisTitleLabelHorizontalMidPoint As Integer = Base.ScaleX(60)

    ' YAxisTitleLabel, if not visible shows a default value in the XAxisTitleLabel string text, el XAxisTitleLabelFont object below
    '   still needs to be defined 
    Dim XAxisTitleLabelFont As New Drawing.Font(defaultTextFontName, 11, FontStyle.Bold)

    ' the XAxisTitleLabel must be visible always and the text may change based on plot's Real or Apparent toggle
    '   the prefix portion may be configured by the user through the Info Window
    Public XAxisTitleLabelPrefix As String = defaultXAxisTitleString
    Public YAxisTitleLabelPrefix As String = defaultYAxisTitleString
    ' an instance of the in-custom-class version of a Rotated Text label, derived from a Label object
    Public WithEvents YAxisTitleLabel As New RotatedText

    ' the YaxisTitleLabel's placement & visibility will be adjustable by the user through the Info window...
    Dim XAxisTitleLabelVerticalMidpoint As Integer = Base.ScaleY(40)
    ''' <summary>
    ''' This is used as an upper bound, not a count. A VB array declaration includes its upper
    ''' index, so XCursor and TimeCursor each hold 21 slots, indices 0 to 20.
    ''' </summary>
    Const CURSOR_SCALE_GUTTER As Integer = 20
    ''' <summary>
    ''' The array only reserves references, so every slot starts as Nothing and each Label must be
    ''' created before it is used.
    ''' </summary>
    Dim XCursor(CURSOR_SCALE_GUTTER) As Label
    Dim TimeCursor(CURSOR_SCALE_GUTTER) As Label
    ''' <summary>
    ''' All four bounds start at 0.0, so any span taken from a pair is zero until they are first
    ''' set.
    ''' </summary>
    Dim XCurrentMin As Double
    Dim XCurrentMax As Double
    Dim TimeBrightnessCursorMin As Double
    Dim TimeBrightnessCursorMax As Double

    Public HideInactiveData As Boolean = False
    Public HideObsInfoCallOut As Boolean = False


    ' Flag to denote if needed to show both local copy and associated ObsSet when multiple sets are showing:
    Dim FlagShowLocalCopy As Boolean = False

    Dim ScrollStep As Short = 20
    Public ScrollButtonsVisible As Boolean = False
    Public ObsWinFormLeft As Integer

    ' -------------- One ObsWindowForm instances per each Deferred Window:

    Public AAVSOContributorsForm As New AAVSOContributorsForm
    Public AAVSOBandsForm As New AAVSOBandsForm
    Public AAVSOlcgForm As New Form_AAVSOlcg
    Public ZTFlcgForm As New Form_ZTFlcg
    Public ASASlcgForm As New Form_ASASlcg
    Public ASASSNlcgForm As New Form_ASASSNlcg
    Public NSVSlcgForm As New Form_NSVSlcg
    Public PanSTARRSlcgForm As New Form_PanSTARRSlcg
    Public CSDR2lcgForm As CSDR2LcgForm = New CSDR2LcgForm
    Public SMDR2lcgForm As Form_SkyMapperlcg = New Form_SkyMapperlcg
    Public Kepler1lcgForm As New Form_Kepler1lcg()
    Public KeplerDataSelector As New Form_KeplerDatasetSelector
    Public TESSDataSelector As New Form_TESSDatasetSelector
    Public WASPlcgForm As New Form_SuperWASP
    Public HIPlcgForm As New Form_Hipparcos()
    Public GaialcgForm As New Form_Gaia()
    Public TESSlcgForm As New Form_TESS()

    ' Flags denoting the show/hide state of the Kepler Dataset Selection Form and the TESS Selection Form:
    Public KeplerDataSelectorVisible As Boolean
    Public TessDataSelectorVisible As Boolean

    ' Flags denoting the building (downloading & processing ...) stage of Lightcurves:
    Public ASASLCisBuilding As Boolean
    Public ASASSNLCisBuilding As Boolean
    Public ZTFLCisBuilding As Boolean
    Public PanSTARRSLCisBuilding As Boolean
    Public NSVSLCIsBuilding As Boolean
    Public CSDR2LCIsBuilding As Boolean
    Public Kepler1LCIsBuilding As Boolean
    Public WASPLCisBuilding As Boolean
    Public HIPLCisBuilding As Boolean
    Public SMDR2LCisBuilding As Boolean
    Public GaiaLCisBuilding As Boolean
    Public TESSLCisBuilding As Boolean

    ' Flags denoting the Show/Hid state of the "deferred" forms:
    Public PanSTARRSlcgFormVisible As Boolean
    Public ZTFlcgFormVisible As Boolean
    Public NSVSlcgFormVisible As Boolean
    Public ASASlcgFormVisible As Boolean
    Public ASASSNlcgFormVisible As Boolean
    Public CSDR2lcgFormVisible As Boolean
    Public Kepler1lcgFormVisible As Boolean
    Public WASPlcgFormVisible As Boolean
    Public HIPlcgFormVisible As Boolean
    Public SMDR2lcgFormVisible As Boolean
    Public GaialcgFormVisible As Boolean        ' managed a bit differently from other deferred Show/Hide forms
    Public TESSlcgFormVisible As Boolean ' managed a bit differently from other deferred Show/Hide forms
    Public AAVSOBandsFormVisible As Boolean
    Public AAVSOContributorsFormVisible As Boolean
    Public AAVSOlcgFormVisible As Boolean

    Public AAVSOBandsForm_DeferredLeft As Integer
    Public AAVSOBandsForm_DeferredTop As Integer
    Public AAVSOContributorsForm_DeferredLeft As Integer
    Public AAVSOContributorsForm_DeferredTop As Integer
    Public AAVSOContributorsForm_DeferredTotalVisibleObs As Long
    Public AAVSOContributorsForm_DeferredVisible As Boolean

    ' ----------------------------- AAVSOContributorsForm layout settings
    Public AAVSOSkipContributorsFormCreationUponOpenLayout As Boolean
    ''' <summary>
    ''' Declared without New, so both lists are Nothing until assigned and any reader must allow for
    ''' that.
    ''' </summary>
    Public AAVSOContributorsForm_DeferredShowCheckBoxes As Collections.Generic.List(Of AAVSOContributorsForm.ObsCodeCheckBoxValue)
    Public AAVSOContributorsForm_DeferredHighlightCheckBoxes As Collections.Generic.List(Of AAVSOContributorsForm.ObsCodeCheckBoxValue)

    Public AAVSOLCisBuilding As Boolean = False          ' deferred form building flag, used for unliked & liked ids

    Public LeftMarginCursorVisible As Boolean               ' Left and Right Margin Cursor visible flags
    Public RightMarginCursorVisible As Boolean

    ' AAVSO Analyze Module specific control handles:
    Public LeftMarginCursorJD As Double             ' Left and Right Margin JD values
    Public RightMarginCursorJD As Double

    Public ExtremumCursorVisible As Boolean
    Public ExtremumCursorJD As Double
    Public ExtremumCursorJDErr As Double

    ' Export behavioral forms would be spawned as independent forms from the main one:
    Public ExportToFileForm As New ObsWinExportObsForm
    ''' <summary>
    ''' Two separate instances of the same form type, so file export and clipboard copy keep
    ''' independent state, each with its own visibility flag below.
    ''' </summary>
    Public CopyToClipboardForm As New ObsWinExportObsForm
    Public ExportToFileFormVisible As Boolean = False
    Public CopyToClipboardFormVisible As Boolean = False

    ' Flag denoting hidden or visible state of the forms:
    Public HelioCorrectAllForm As HeliocentricCorrectAllForm        ' var defined in MainForm
    Public HelioCorrectAllFormVisible As Boolean = False            ' allows HelioCorrectAll and UndoHelioCorrect buttons to act as toggles
    Public CleanLPReportFileForm As CleanLPReportFileForm
    Public CleanLPReportFileFormVisible As Boolean = False          ' defined in MainForm
    Public ASASApertureColorGradeForm As ASASApertureGradeForm      ' defined in MainForm
    Public ASASApertureColorGradeFormVisible As Boolean             ' defined in MainForm

    Public AddObservationSetFormVisible As Boolean = False
    ''' <summary>
    ''' Private to this class, unlike the neighbouring Public form fields, so only code in
    ''' ObsWindowForm can reach it.
    ''' </summary>
    Dim AddObservationSetForm As AddObsSetForm                          ' Temporary form for the dialog (defined in MainForm)
    Public AddMultiObsSetForm As AddMultiObsSetForm                     ' spawned form is destined to be used multiple times, thus defined in MainForm
    Public AddMultiObsSetFormVisible As Boolean

    Public ObsWinInfoForm As ObsWinInfoForm
    Public ObsWinInfoFormVisible As Boolean

    ' these windows' info and text fields are now obsolete and superceded by the ObsWinInfoForm and ObsWinTextualViewForm:
    ' Definitions for ObsSetProperties form controls, more can be added later:
    Public ObsWinPropertiesForm As ObsWinPropertiesForm
    Public ObsWinPropertiesFormVisible As Boolean

    Public ObsSetPropertiesForm As ObsSetPropertiesForm
    Public ObsSetPropertiesFormVisible As Boolean

    Public ObsWinTextualViewForm As ObsWinTextualViewForm
    Public ObsWinTextualViewFormVisible As Boolean

    Public TimeBrightnessOffSetForm As TimeBrightnessOffsetForm
    Public TimeBrightnessOffSetFormVisible As Boolean

    ' The StickyNote variables close to the window's parentpanel border on bottom :
    Public StickyNoteForm As StickyNote
    Public StickyNoteFormVisible As Boolean
    ''' <summary>
    ''' Created with the form even if no sticky note is ever opened.
    ''' </summary>
    Public StickyNoteRichTB As New RichTextBox
    Public StickyNoteKey As String
    Public StickyNoteLeft As Integer
    Public StickyNoteTop As Integer
    Public StickyNoteWidth As Integer
    Public StickyNoteHeight As Integer
    Public StickyNotePanelColor As Color = Color.Gray
    Public StickyNoteRTBColor As Color = Color.LightGray

    Dim ObsSerieColor As Integer
    Dim ObsSerieHighlightColor As Integer

    ' Control flags and variables to handle the visible chart series issues when the LCWorkbench Form is visible:
    Public LCWBForm As LCWorkbenchForm       ' to share best with the Chart series selection list, it is now dealt upon within the LCWbForm
    Public LCWBFormVisible As Boolean


    'For the falc analysis module:
    Public FalcWBForm As FalcWBForm
    Public FalcWBFormVisible As Boolean

    ' Flags used to control the in-wb mouse clicking mode of each ObsWindowForm, expandable to T0, Freq, Amp, and ml to accomodate the schemes 
    ' in the falc analysis method:

    Public MouseInTimeBrightnessOffsetMode_Start As Boolean = False
    Public MouseInTimeBrightnessOffsetMode_End As Boolean = False

    Dim MouseLabelShowing As Boolean

    ' Flag denoting whether to allow the ObsTooltips to show when the mouse hovers over an ObsDetail ...
    Public ObservationToolTipAllowed As Boolean = True

    ' The PeriodMethodForm and its visibility control boolean:
    Public PeriodMethodForm As PeriodMethodForm
    Public PeriodMethodFormVisible As Boolean = False

    ' PDM-specific variables to access the currently selected object's lightcurve by its ObsWindowForm.
    ' Has to be defined at the ObsWindowForm instance level, since every Lightcurve object has its own ChartSerie!
    ' note: the chartserie named "ChartSerie1" is generated when a spreadsheet is loaded in by each ObsWindowForm object
    Dim PDM_MapInputXArray As Double()      ' lightcurve observation dates
    Dim PDM_MapInputYArray As Double()      ' mag/flux/rv
    Dim PDM_MapOutputXArray As Double()     ' output X array interval, accepted period sweep limits, in days
    Dim PDM_MapOutputYArray As Double()     ' also theta values

    ' --------------- Lightcurve Fitting objects found in the ObsWindowForm namespace ----------------
    ' the chartserie0name "ModelFunctionSerie" is generated when a spreadsheet is loaded in by each ObsWindowFrom object
    ' ModelFunctionObservation's color and line style are declared here:
    Public ModelFunctionColor As Color = Color.Gray
    Public ModelFunctionLineStyle As ChartDashStyle = ChartDashStyle.Dash
    Public ModelFunctionLineWidth As Integer = 2
    ' ! no need for a modelfunctionmarkerstyle, no markers are defined, only the model function line needs to be defined upon drawing the 
    '   model function on screen
    ' -----------------------------------------------------------------------------------------------

    ' ------------- Residuals color, variable, and chartseries -------------------
    Public ResidualsColor As Color = Color.Fuchsia
    Public ResidualsLineWidth As Integer = 2
    ' -----------------------------------------------------------------------------------------------

    Public DaschAflagsSelectorForm As DASCH_ShowHideObsForm
    Public DaschAflagsSelectorFormVisible As Boolean = False

    Public PreventRedraw As Boolean = False         ' flag only set to True to avoid ObsWindowForm to redraw when its controls are adjusted within

    ' The pToolTip class for myself
    Public pToolTip As New pToolTip

    Dim ResizeStartWidth As Integer
    Dim ResizeStartHeight As Integer
    Dim ResizeStartLeft As Integer
    Dim ResizeStartTop As Integer

    ' flag denoting a left-to-right swap event occurred:
    Dim LRSwapEventFlag As Boolean = False
    Dim NowDrawingAnAddFunctionCursor As Boolean = False
    Dim MouseIsDragging As Boolean = False
    Dim SelectionActive As Boolean
    Dim SelectedObsSet As ObsSet
    ''' <summary>
    ''' Defaults to 0, which is also a valid first index. SelectionActive (False by default) and
    ''' SelectedObsSet (Nothing by default) are what distinguish "no selection".
    ''' </summary>
    Dim SelectedObsIndex As Integer
    Dim MarginCursorDragging As Boolean = False
    Dim LastMouseX As Integer
    Dim LastMouseY As Integer
    Dim LeftMarginCursorDragging As Boolean = False
    Dim RightMarginCursorDragging As Boolean = False
    Dim ExtremumCursorDragging As Boolean = False
    Dim ZoomRectangleActive As Boolean = False
    Dim CurrentMouseMode As MouseMode
    Dim ZoomLevel As Integer = 1
    Dim ObsInteractiveToolTip As New InteractiveToolTip()
    Dim ObservationToolTip As New System.Windows.Forms.ToolTip()
    Dim ObservationToolTipVisible As Boolean
    Dim ToolTipTimerRunning As Boolean = False

    ' Timer that restarts each time a MLabel is found "under the mouse pointer"; Handler will display label with info:
    Friend WithEvents myToolTipTimer As New System.Windows.Forms.Timer()

    Dim MouseDownX As Integer
    Dim MouseDownY As Integer
    Dim MouseMoveX As Integer
    Dim MouseMoveY As Integer
    Dim KeyJammer As KeyboardJammer

#End Region

    ''' <summary>
    ''' Field initializers above run before this body, so everything declared As New already exists
    ''' when InitializeComponent starts. The designer fields are filled only by InitializeComponent,
    ''' so nothing may touch them before this call.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' disposing is False on the finalizer path, where other managed objects may already be
            ' finalized, so the container is released only on an explicit Dispose. The Nothing
            ' check covers the case where no container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base Form releases its handle and resources even if
            ' disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
