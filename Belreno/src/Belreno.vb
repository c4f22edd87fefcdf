' Holds the state of the application's main window form: public constants that other code reads,
' display scaling factors, tool forms each paired with its own visibility flag, cursors, a
' recently-used-files list, timers, printing objects, and the menu, toolbar and context-menu
' items. No code runs here. Each non-constant field keeps its type's default (Nothing, False or 0)
' until other members of the class assign it, and the ReadOnly text fields can only be set during
' construction. A field declared WithEvents lets methods of this class attach to that object's
' events with Handles clauses, and assigning a new object to the field moves those handlers from
' the old object to the new one. Both the Windows Forms charting namespace and OxyPlot are
' imported, so a type name found in both, such as Axis, has to be qualified to say which one is
' meant.
#Region "Imports statements"

Imports System.ComponentModel
Imports System.Globalization
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO
Imports System.IO.Compression
Imports System.Net.Mail
Imports System.Management

Imports OxyPlot
Imports OxyPlot.Axes
Imports OxyPlot.Series

#End Region
''' <summary>
'''  This is Belreno main form
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Belreno
    Inherits System.Windows.Forms.Form

#Region "Constants.Public"

    Public Const CopyrightStr As String = "Copyright © 2004-2024, Sample Skywatch Group"

#End Region

#Region "Private variables and constants definitions"

    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    'Directory where user documents are saved
    '----------------------------------------------------------------------
    'List of the obswin tool windows of the MDI parent
    '----------------------------------------------------------------------
    'Belreno settings filename
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    'Layout file writer and reader
    '
    '----------------------------------------------------------------------
    'True to bypass some code during Belreno form load 
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    'Scaling factors, used when the windows display is zoomed
    Public ScaleX As Double
    ''' <summary>
    ''' ScaleX and ScaleY are plain public Doubles that start at 0, not 1, so a size or position
    ''' multiplied by either before it is assigned comes out as 0; they have to be set before any
    ''' scaled layout is worked out.
    ''' </summary>
    Public ScaleY As Double
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    Public MailObsFileForm As MailObsFileForm
    ''' <summary>
    ''' Each tool form below sits in a public field next to a Boolean named after it with the suffix
    ''' Visible. The flag is a separate field, not the form's own Visible property, so nothing keeps
    ''' the two in step. Whatever code shows, hides or closes one of these forms must also update
    ''' its flag, and a closed form stays referenced here until the field is reassigned.
    ''' </summary>
    Public MailObsFileFormVisible As Boolean
    Public CleanAllLPReportFilesForm As CleanAllLPReportFilesForm
    ''' <summary>
    ''' Same pairing as the mail form above: a form reference plus an independent flag that has to
    ''' be kept in step by hand.
    ''' </summary>
    Public CleanAllLPReportFilesFormVisible As Boolean
    Public TESSSectorForm As TESSSectorForm
    ''' <summary>
    ''' Both members are public fields, so any code holding the main form can read or replace the
    ''' TESS sector form and its flag, not just this class.
    ''' </summary>
    Public TESSSectorFormVisible As Boolean
    Public JDcalculatorForm As JDcalculatorForm
    Public JDcalculatorFormVisible As Boolean
    ''' <summary>
    ''' The field name differs from its type, TransitEphemerisCalculator, and the matching flag
    ''' follows the field name, not the type name.
    ''' </summary>
    Public TransitCalculatorForm As TransitEphemerisCalculator
    Public TransitCalculatorFormVisible As Boolean
    '----------------------------------------------------------------------
    'Cursors
    Public BlackCrosshairCursor As System.Windows.Forms.Cursor
    ''' <summary>
    ''' Cursor implements IDisposable and wraps an operating-system cursor handle, so a cursor
    ''' stored in either field stays alive for as long as it is referenced here. Both fields are
    ''' Nothing until assigned.
    ''' </summary>
    Public SplitCursor As System.Windows.Forms.Cursor
    '--------------------------------------------------------
    Public MRUFileList As howto_mru_list.MruList
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    'Was the cpeff file created using Belreno version x?
    Public BelrenoFile_CreatedWithVersion As String
    '----------------------------------------------------------------------
    'Flag indicating that a new obswin is being created
    '----------------------------------------------------------------------
    Friend WithEvents MainTimer As Timer
    '----------------------------------------------------------------------

#End Region

#Region "Constant.Private"

    ''' <summary>
    ''' In the DASCH database file, magnitudes with an A-flag as defined here are not taken into account
    ''' </summary>
    ''' <remarks></remarks>
    Public Const DaschAflagsRejection As String = "1010111100100000111101010000000" 'For Belreno purposes, the most significant digit of the flags is positioned on the left
    ''' <summary>
    ''' The Q-flag mask holds 13 characters against 31 for the A-flag mask, one character per flag.
    ''' An index used to read a position from either string must stay within that string's own
    ''' length.
    ''' </summary>
    Public Const DaschQflagsRejection As String = "0000000010001" 'For Belreno purposes, the most significant digit of the flags is positioned on the left
    ''' <summary>
    ''' The hide defaults are all zeros and match their rejection masks in length: 31 characters for
    ''' A-flags and 13 for Q-flags. Any position-by-position comparison of a hide mask with a
    ''' rejection mask needs those lengths to stay equal if either string is edited.
    ''' </summary>
    Public Const DaschAflagsHideDefault As String = "0000000000000000000000000000000" 'Hide none of the error flags by default
    Public Const DaschQflagsHideDefault As String = "0000000000000" 'Hide none of the quality flags by default

#End Region

#Region "Private variables definitions"

    '----------------------------------------------------------------------
    'Culture settings used throughout the application
    '----------------------------------------------------------------------
    Public mSplashScreenIsVisible As Boolean
    ''' <summary>
    ''' The flag above is public while the splash form itself is private, so outside code can read
    ''' or set the flag but cannot reach the form. As with the tool forms, the flag is not tied to
    ''' the form's real state.
    ''' </summary>
    Private SplashScreen As SplashScreen
    '----------------------------------------------------------------------
    'Timer used by a call to AutoCloseMessageBox
    Friend WithEvents controlTimer As Timer
    ''' <summary>
    ''' This flag and the form below are single fields of the main form, not locals, so at most one
    ''' auto-closing message box's form and result can be held at a time. Storing a second one
    ''' overwrites the first.
    ''' </summary>
    Private AutoCloseMessageBox_ReturnValueIsOnDiskFile As Boolean
    ''' <summary>
    ''' Declaring the form WithEvents means handlers written with Handles clauses follow whichever
    ''' Form is assigned here. Assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents AutoCloseMessageBox_MBform As Form
    '----------------------------------------------------------------------
    Private ReadOnly FixedText1 As String
    ''' <summary>
    ''' The six FixedText fields are ReadOnly and have no initializer, so each holds Nothing unless
    ''' a constructor of this class assigns it, and no other method can change it afterwards.
    ''' </summary>
    Private ReadOnly FixedText2 As String
    Private ReadOnly FixedText3 As String
    Private ReadOnly FixedText4 As String
    Private ReadOnly FixedText5 As String
    Private ReadOnly FixedText6 As String
    '----------------------------------------------------------------------
    'Printing
    Friend WithEvents PD As PrintDocument
    ''' <summary>
    ''' The preview, page-setup and print dialogs act on a document only through their own Document
    ''' property, so each must be given PD or another PrintDocument before it is shown. PD is
    ''' WithEvents, so its PrintPage event can be handled by a method of this class.
    ''' </summary>
    Private PrintPrevDlg As PrintPreviewDialog
    Private PageSetupDlg As PageSetupDialog
    Private PrintDlg As PrintDialog
    '--------------------------------------------------------
    Private components As IContainer
    '--------------------------------------------------------
    'MenuStrip
    Friend WithEvents NewObservationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveLayoutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MRU_toolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProjectManagementToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PointsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As ToolStripMenuItem
    '--------------------------------------------------------
    'ToolBar
    Friend WithEvents ToolStripMainMenu As ToolStrip
    ''' <summary>
    ''' Toolbar buttons are separate objects from the menu items with similar names, and each raises
    ''' its own Click event. A command reachable from both a button and a menu item needs a handler
    ''' on each, and enabling or disabling one does not affect the other.
    ''' </summary>
    Friend WithEvents btnNewObs As ToolStripButton
    Friend WithEvents btnZoom As ToolStripButton
    Friend WithEvents btnFFT As ToolStripButton
    Friend WithEvents btnPM As ToolStripButton
    Friend WithEvents btnPrintPreview As ToolStripButton
    Friend WithEvents btnCurveForm As ToolStripButton
    Friend WithEvents ToolStripSeparator24 As ToolStripSeparator
    Friend WithEvents btnPhaseData As ToolStripButton
    Friend WithEvents btnLP As ToolStripButton
    Friend WithEvents btnMagnitudeScale As ToolStripButton
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents ToolStripButton3 As ToolStripButton
    '--------------------------------------------------------
    'Local context menu strip
    Friend WithEvents LocalContextMenuStrip As ContextMenuStrip
    ''' <summary>
    ''' The context menu repeats several main-menu commands (new observation, project management,
    ''' points, periodogram, ephemeris, curve, phase, close) as distinct ToolStripMenuItem objects.
    ''' Their Enabled and Checked states are independent of the main-menu counterparts and must be
    ''' set separately.
    ''' </summary>
    Friend WithEvents toolStripContextMenu_NewObservation As ToolStripMenuItem
    Friend WithEvents toolStripContextMenu_NewObservation_propertiesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents toolStripContextMenu_ProjectManagement As ToolStripMenuItem
    Friend WithEvents toolStripContextMenu_Points As ToolStripMenuItem
    Friend WithEvents toolStripContextMenu_Periodogram As ToolStripMenuItem
    Friend WithEvents toolStripContextMenu_Ephemeris As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator301 As ToolStripSeparator
    Friend WithEvents toolStripContextMenu_Curve As ToolStripMenuItem
    Friend WithEvents toolStripContextMenu_Phase As ToolStripMenuItem
    Friend WithEvents toolStripContextMenu_AAVSODbLookup_ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents toolStripContextMenu_EditPointFlags_ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator302 As ToolStripSeparator
    Friend WithEvents toolStripContextMenu_CloseObs As ToolStripMenuItem
    Friend WithEvents toolStripContextMenu_CloseAllObs As ToolStripMenuItem
    Friend WithEvents toolStripContextMenu_ObjectDetails As ToolStripMenuItem
    '--------------------------------------------------------
    'MenuStrip (continued)
    Friend WithEvents PeriodogramToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EphemerisToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CurveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GuideStarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LPRFToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ClearAllLPToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PhaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SearchToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LGSearchToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LLSearchToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GSToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents PSearchToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SinglePeriodAnalysisToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents TrendAnalysisToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CORToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShortTermCORToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents COTIToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OCToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditPointFlagsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditReferenceStarDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As ToolStripSeparator
    Friend WithEvents ScalingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As ToolStripSeparator
    Friend WithEvents Next10TimesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As ToolStripSeparator
    Friend WithEvents ObjectDetailsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CloseAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents ColorsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ModeToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' The seven colour-mode items are independent ToolStripMenuItems. A ToolStripMenuItem has no
    ''' built-in radio grouping, so checking one leaves the others checked unless code clears them.
    ''' </summary>
    Friend WithEvents BlackToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PokerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WhiteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VelvetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HotToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BloodToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MoonLightToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents textEditorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MailObsFileToAAVSOToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DSLRColorManagerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ObservationFileEditorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator191 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    Friend WithEvents ReducedMagnitudesManagerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ReducedMagnitudesToDatabasesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DASCHDatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DatabasesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ListVSXOBSToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NSVSDatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DatabaseChartsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DatabaseRecentNewsFeedsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SelectIRAFByEmailToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CleanAllLightPeriodReportFilesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents YourOwnToolsToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' The JD calculator, TESS sector and transit ephemeris items share names with the tool-form
    ''' fields above, but nothing in these declarations links an item to its form or to its Visible
    ''' flag; any link comes only from the code that handles the item.
    ''' </summary>
    Friend WithEvents CalculatorJDToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ObservingPlanningToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TESS_SectorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TransitEphemerisCalculatorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
    Friend WithEvents PreferencesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UserInterfaceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RendererToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Classic, Office and Professional are sibling items with no built-in exclusivity, so keeping
    ''' exactly one of them checked is up to the code that handles their clicks.
    ''' </summary>
    Friend WithEvents ClassicToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OfficeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProfessionalToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ThemeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AppColorsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ChartColorsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DateFormatToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' The date-format choices follow the same rule as the renderer items: they are plain sibling
    ''' items, and any single-selection behaviour must be kept by code.
    ''' </summary>
    Friend WithEvents ModifierJJMMAAAAToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AAAAMMJJToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents JJMMAAAAToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MMJJAaaaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShowDateFormatToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ModifyDateFormatToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WaveAnalysisToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LSPToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PWFAnalysisAMDToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Novae_CommonSigmaAnalysisToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NumericalSpectralAnalysisToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CPinEPOCHToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CPvsMagnitudeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CPvsForceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CPvsET_OT_toolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CPvsOTET_toolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As ToolStripSeparator
    Friend WithEvents CPvsOCToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TropicalSidereal_YearsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VTIToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1910 As ToolStripSeparator
    Friend WithEvents BoxLeastSquareToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IFPAToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IWPAAMDToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolBox_MultipleTimeProfiles_startingJD_OC_ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolBox_CC_AMD_TOT_AbsoluteDeviations_MultipleTimeProfiles_startingJD_OC_ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator81 As ToolStripSeparator
    Friend WithEvents ToolBox_AMD_TOT_AbsoluteDeviations_MultipleTimeProfiles_startingJD_OC_1_6_ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator92 As ToolStripSeparator
    Friend WithEvents MergeProjectFilesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator93 As ToolStripSeparator
    Friend WithEvents SplitFilesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator94 As ToolStripSeparator
    Friend WithEvents ToolsVariableStarNameFinderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MSPointFinderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ParsingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Parsing1ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Parsing2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolBox_Parsing_sortingOfColumns_ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator44 As ToolStripSeparator
    Friend WithEvents LineDrawingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator95 As ToolStripSeparator
    Friend WithEvents FileConversionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Convert_Buldge_TS_Files_to_TS_AMD_Files_toolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Convert_OOT_Belreno_Files_to_AMD_Files_toolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator96 As ToolStripSeparator
    Friend WithEvents Convert_TS_Files_to_TS_andAMD_Files_toolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Convert_h_Belreno_Files_to_AMD_Files_toolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LPRFsearchContentsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ContentsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FAQToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DocumentingYourObservationsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UpdateBelrenoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RegistrationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ByRegisteringYourDetailsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LeaveYourCommentsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PrivacyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SocialNetworksToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WebSiteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AboutBelrenoToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents PopularityContestToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Like every menu and toolbar item in this class, these are Friend fields, so any code in the
    ''' same assembly can reach and change them, not just this form.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As ToolStripMenuItem
    '----------------------------------------------------------------------
#End Region

End Class
