' Startup, shutdown and window bookkeeping for the main MDI form. Belreno_Load forces the culture,
' reads the settings file whose path is kept in the registry, restores the saved window geometry,
' runs ToCheckRegOnStartup, then opens the first command-line file and starts the update check.
' CreateNewObsWin creates child observation windows and adds them to ObsWins; their PerWins and
' PhaseWins lists feed the window counts and ReDrawWins.
' UpdateMainMenuItemsAndMainToolStripItemsVisibility recomputes menu and toolbar state whenever a
' child is activated or removed; its predicates turn any cast or null failure on ActiveMdiChild
' into False. Closing goes through QuitScript, which writes the geometry back, closes the other
' forms and restores the original culture before Application.Exit.
Option Compare Text

Imports System.Data.SqlTypes
Imports System.Globalization
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices.ComTypes
Imports System.Threading
Imports AutoUpdaterDotNET
Imports Microsoft.Win32

Partial Public Class Belreno
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only creates the designer controls; settings, layout and window geometry are applied in
    ''' Belreno_Load, not here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ' Version info for a newly created file
    Friend BelrenoProductVersion As Double = 3.044

    ' Debugging
    Public DebugMode As Boolean = False

    ''' <summary>
    ''' Starts False; when True, UpdateMainMenuItemsAndMainToolStripItemsVisibility keeps Save and
    ''' Save As disabled even while observation windows are open.
    ''' </summary>
    Friend TM As Boolean = False
    ''' <summary>
    ''' Starts False; when True, ShowAutoUpdaterInfo returns before any update request is made.
    ''' </summary>
    Friend LE As Boolean = False

    ''' <summary>
    ''' Holds every observation window created through CreateNewObsWin; its Count drives the Save,
    ''' Close and window-menu items, and ReDrawWins walks it.
    ''' </summary>
    Public ObsWins As New List(Of ObsWindow)
    ''' <summary>
    ''' Only ever incremented in this file, so window titles keep counting up (1, 2, 3...) even
    ''' after earlier windows are closed.
    ''' </summary>
    Public ObsWinCounter As Integer = 0

    ''' <summary>
    ''' Path of the settings file in use, resolved in Belreno_Load and written back to the registry
    ''' by QuitScript.
    ''' </summary>
    Public BelrenoSettingsFile As String = ""

    ' The persistent memory (permanent settings storage accross sessions)
    Public PM As New PersistentMemory()

    ' To be able to save Ver-2 ".Belreno" Layout files"
    Public LayoutFileWriter As New XmWriter()
    Public LayoutFileWriter2 As New XmWriter()

    ' To be able to interpret and use the ".Belreno" Layout files
    Public LayoutFileReader As New XmReader()
    Public LayoutFileReader2 As New XmReader()


    Public ByPassDefaultParametersDuringFormLoad As Boolean = False
    Public AAVSOdatabaseDelimiter As String = "@"
    Public EmailServer As New EmailSystem

    ' Color Managers
    Public CM As New ColorManager()
    Public mySiLP As New SiLP()

    ''' <summary>
    ''' True only while CreateNewObsWin runs; both its success and exception paths reset it.
    ''' </summary>
    Public CreationNewObsWinOngoing As Boolean = False

    ''' <summary>
    ''' Its Tick ends the process at once; nothing in this file starts it.
    ''' </summary>
    Public WithEvents TrialTimer As New System.Windows.Forms.Timer

    Private WithEvents PhoransoMonitorTimer As System.Windows.Forms.Timer

    '==================
    Private myCultureInfo As CultureInfo = Thread.CurrentThread.CurrentCulture
    Private SplashScreenForm As SplashScreen
    Private bSplashScreenIsVisible As Boolean = False
    Private mForm As Form = New Form()
    Private mPrintText1 As String = ""
    Private mPrintText2 As String = ""
    Private mPrintText3 As String = ""
    Private mPrintText4 As String = ""
    Private mPrintText5 As String = ""
    Private mPrintText6 As String = ""
    ' Declare PrintDocument object
    ' Declare PrintPreviewDialog object
    Private mPrintPreviewDialog As New PrintPreviewDialog
    ' Declare PageSetupDialog object
    Private mPageSetupDialog As PageSetupDialog = New PageSetupDialog()
    ' Decalare  Print and PrintPreview Dialog boxes
    Private mPrintDialog As PrintDialog = New PrintDialog()

    Private Sub InitData()
        Try
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Because of On Error Resume Next, any failing statement below is skipped and loading
    ''' continues with the next one. The order matters: culture first, then DPI scaling, logging,
    ''' settings, geometry, the startup check, and finally the menus and update check.
    ''' </summary>
    Private Sub Belreno_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next

        ' Initialize  PMMA determination of Primed subtraction average differences
        mySiLP.CheckBelrenoCopySLN()

        ' Forces the culture used to make sure DOT or COMMA are correctly dealt with
        Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture(CultureUsed)

        ' Must be set before the MdiClient lookup on the next line, because that control exists
        ' only once the form is an MDI container.
        Me.IsMdiContainer = True
        ' Mono raises no MdiChildActivate when a child closes, so the menus follow the child left active.
        AddHandler Controls.OfType(Of MdiClient).First.ControlRemoved, AddressOf MdiChildRemoved
        '===============================================
        ' Compute scaling factors
        '-----------------------------
        Dim g = Graphics.FromHwnd(IntPtr.Zero)
        ' 96 dpi is the 100% baseline, so a 144 dpi screen gives ScaleX = 1.5; the scaled cursors
        ' and tool-strip images below depend on these values being set first.
        ScaleX = g.DpiX / 96
        ScaleY = g.DpiY / 96
        g.Dispose()
        Dim nh As Integer = ScaleIconSize(20)
        BlackCrosshairCursor = IconCursor(ToScaledIcon(My.Resources.BlackCrosshair))
        SplitCursor = IconCursor(ToScaledIcon(My.Resources.Split))
        ToolStrip1.ImageScalingSize = New Size(nh, nh)
        ' Seeds the VB random-number generator from the system timer.
        Randomize()
        ' Sets the DebugLogger flag before ActivateDebugLogger reads it, so logging is active from
        ' the next line on.
        CheckIfDebugLoggerIsDeclared()
        Global.Belreno.DebugLogger.ActivateDebugLogger()
        Global.Belreno.DebugLogger.DebugLog(FormatMethodName("MainForm_Load"), "Belreno loading...")


        ' Ensure Documents Belreno Folder is created
        If Not DirectoryExists(DocumentsFolder) Then
            FileIO.FileSystem.CreateDirectory(DocumentsFolder)
        End If

        ' Try to get at beginning of app the "Belreno.set" file located in MyDocuments  folder
        BelrenoSettingsFile = PersistentMemory.GetSettingValue(SettingsFileHKEY_CURRENT_USER)
        ' An empty or missing registry value marks a first-time user; QuitScript then skips
        ' writing the settings path back to the registry.
        mySiLP.FirstTimeUser = String.IsNullOrEmpty(BelrenoSettingsFile)
        ' A path that is stored but no longer exists on disk also falls back to the default file
        ' in DocumentsFolder.
        If BelrenoSettingsFile = Nothing OrElse Not FileExists(BelrenoSettingsFile) Then
            ' If not found assign it to default location
            BelrenoSettingsFile = DocumentsFolder & SettingsFile
        End If
        ' PM must know the file before ReadMemoryFromFile, which is what fills PM.Geometry, used a
        ' few lines below.
        PM.BelrenoSettingsFile = BelrenoSettingsFile
        Global.Belreno.DebugLogger.DebugLog(FormatMethodName("MainForm_Load"), "The settings file is: " & PM.BelrenoSettingsFile)

        PM.ReadMemoryFromFile()
        Sleep(180)
        ' Runs after the culture was forced, so the decimal mark follows CultureUsed: 3.044
        ' becomes "3,044" under a comma culture.
        BelrenoFile_CreatedWithVersion = BelrenoProductVersion.ToString() 'assigns version number of Belreno that created the actual layout.
        '-------------------


        ' Assign Layout Colors
        CM.AssignColorSchemes()

        ' Prepare object for storing MRUs (Most Recently Used Files)
        InitMRUManager()

        '===============================================
        Dim l As Integer = CInt(Maximum(PM.Geometry.Left, 0))
        Dim t As Integer = CInt(Maximum(PM.Geometry.Top, 0))
        If l > Screen.PrimaryScreen.Bounds.Width Then l = 0
        If t > Screen.PrimaryScreen.Bounds.Height Then t = 0
        Me.Location = New Drawing.Point(l, t)

        ' 818 by 583 pairs with the stored size here, and the primary screen bounds limit the
        ' result.
        Dim w As Integer = CInt(Minimum(Maximum(818, PM.Geometry.Width), Screen.PrimaryScreen.Bounds.Width))
        Dim h As Integer = CInt(Minimum(Maximum(583, PM.Geometry.Height), Screen.PrimaryScreen.Bounds.Height))
        Me.Size = New Drawing.Size(w, h)
        Me.WindowState = PM.Geometry.WindowState

        ' Assign default values to SaveBelreno Updater persistent variables
        mySiLP.GetDefaultSaveBelrenoUpdaterValues()
        ' Licence / trial check: needs FirstTimeUser and the forced culture, and sets TM and LE
        ' before the menus and the update check below use them.
        mySiLP.ToCheckRegOnStartup()

        ' Shown only after geometry is restored, because the splash position is computed from this
        ' form's Top, Width and Height.
        ShowSplashScreen()

        InitBoxes("")
        ' Lets the splash paint before the potentially slow file opening and update request that
        ' follow.
        Application.DoEvents()
        ParseCommandLineArgs()
        UpdateMainMenuItemsAndMainToolStripItemsVisibility()
        ' Comes after ToCheckRegOnStartup, so the LE flag it reads is already set.
        ShowAutoUpdaterInfo()
        InitData()
        CheckForRequests()

        Global.Belreno.DebugLogger.DebugLog(FormatMethodName("MainForm_Load"), "Belreno correctly loaded")
    End Sub

    ''' <summary>
    ''' Debug logging is switched on simply by the presence of the debug log file in
    ''' DocumentsFolder; on a first run the folder may not exist yet, and FileExists then just
    ''' returns False.
    ''' </summary>
    Private Sub CheckIfDebugLoggerIsDeclared()
        Try
            Dim DebugFileName As String = DocumentsFolder & DebugLogFileName
            DebugLogger = FileIO.FileSystem.FileExists(DebugFileName)
        Catch ex As Exception
            MsgBox(BelrenoLogInitializationError, MsgBoxStyle.Critical, FatalErrorTitle)
        End Try
    End Sub

    ''' <summary>
    ''' End stops the process abruptly: FormClosing and QuitScript do not run, so geometry and
    ''' settings are not saved.
    ''' </summary>
    Private Sub TrialTimer_Tick(sender As Object, e As EventArgs) Handles TrialTimer.Tick
        End
    End Sub

    ''' <summary>
    ''' Both failures are swallowed: an unreadable version line makes New Version throw and skips
    ''' Start. The outer culture restore still runs because the inner Catch absorbs the error.
    ''' </summary>
    Private Sub ShowAutoUpdaterInfo()
        Try

            Global.Belreno.DebugLogger.DebugLog(FormatMethodName("ShowUpdaterInfo"), String.Empty)
            If LE Then Exit Sub

            Dim oldCI As CultureInfo = Thread.CurrentThread.CurrentCulture
            Try
                ' Use comma decimal mark when sending requests
                Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture(CodingCultureName)
                ' The version string is parsed under the coding culture set just above, not the
                ' user culture.
                AutoUpdater.InstalledVersion = New Version(GetFileFirstLineWithVersionInfo())
                AutoUpdater.Start("https://updates.example/belreno/BelrenoAutoUpdater.XML") ' This operation timeout if server don't respond...
            Catch ex As Exception
                ' Catch without saying anything
            End Try
            Thread.CurrentThread.CurrentCulture = oldCI
        Catch ex As Exception
            ' Catch without saying anything
        End Try
    End Sub

    ''' <summary>
    ''' Y is the form's vertical middle minus 1/1.2 of the splash height: with Top 0, Height 583 and
    ''' a 300-pixel splash, 291.5 - 250 = 41.5, which CInt rounds to 42.
    ''' </summary>
    Private Sub ShowSplashScreen()
        Try
            If mSplashScreenIsVisible Then
                SplashScreenForm.BringToFront()
            Else
                SplashScreenForm = New SplashScreen
                SplashScreenForm.StartPosition = FormStartPosition.Manual

                Dim bottompos As New Point(CInt(Me.Width / 2 - SplashScreenForm.Width / 2), CInt(Me.Top + Me.Height / 2 - SplashScreenForm.Height / 1.2))
                SplashScreenForm.Location = bottompos
                SplashScreenForm.AboutMode = False
                SplashScreenForm.Show()
                Application.DoEvents()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Because of Exit For, only the first argument is ever looked at. If the debug argument comes
    ''' first, debug logging starts, but no file given after it is opened. Option Compare Text makes
    ''' the match case-insensitive.
    ''' </summary>
    Private Sub ParseCommandLineArgs()
        Try
            For Each Arg As String In My.Application.CommandLineArgs
                Global.Belreno.DebugLogger.DebugLog(FormatMethodName("ParseCommandLineArgs"), CommandLineArgLogPrefix + Arg)
                If Arg = DebugCommandLineArg Then
                    DebugLogger = True
                    Global.Belreno.DebugLogger.ActivateDebugLogger()
                    Global.Belreno.DebugLogger.DebugLog(FormatMethodName("ParseCommandLineArgs"), DebugIsOnText)
                Else
                    OpenBelrenoLayoutFile(Arg, CommandList.LoadFileFromCommandLine)

                End If
                ' Only open the the first file if more than one are in the command line.
                Exit For
            Next
        Catch ex As Exception
            'Do nothing if exception: just don't open any file.
        End Try
    End Sub

    ''' <summary>
    ''' BeginInvoke defers the menu update until after the removal has finished, so ActiveMdiChild
    ''' already reflects the remaining windows instead of the one being removed.
    ''' </summary>
    Private Sub MdiChildRemoved(sender As Object, e As ControlEventArgs)
        BeginInvoke(New MethodInvoker(AddressOf UpdateMainMenuItemsAndMainToolStripItemsVisibility))
    End Sub

    Private Sub MainForm_MdiChildActivate(sender As Object, e As EventArgs) Handles Me.MdiChildActivate
        UpdateMainMenuItemsAndMainToolStripItemsVisibility()
    End Sub

    ''' <summary>
    ''' If construction throws, MRUFileList stays unset and no FileSelected handler is attached, so
    ''' recent-file selection does nothing.
    ''' </summary>
    Private Sub InitMRUManager()
        Try
            Global.Belreno.DebugLogger.DebugLog(FormatMethodName("InitMRUManager"), String.Empty)
            MRUFileList = New howto_mru_list.MruList(cMruListName, MRUFileListToolStripMenuItem, 8)
            AddHandler MRUFileList.FileSelected, AddressOf MruList_FileSelected
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MruList_FileSelected(fileName As String)
        Try
            ' Both the layout path and the import path follow the chosen file. QuitScript clears
            ' LatestBelrenoLayoutFile, so it does not survive the session.
            PM.MainLevel.LatestBelrenoLayoutFile = fileName
            PM.AddObsSet.LatestImportFile = fileName
            OpenBelrenoLayoutFile(PM.MainLevel.LatestBelrenoLayoutFile, CommandList.LoadFile)
            ' Reached only when opening did not throw, so a file that fails to open is not added
            ' again.
            MRUFileList.AddFile(fileName)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' QuitScript returns True when some window refused to close, and that value becomes e.Cancel
    ''' so the main form stays open.
    ''' </summary>
    Private Sub Belreno_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Mono's Application.Exit, unlike .NET's, has no guard against being called again from the
        ' FormClosing it raises: QuitScript would recurse without end. At the close box the
        ' light-curve windows have been asked first; a Cancel there comes in as e.Cancel.
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso Not e.Cancel Then e.Cancel = QuitScript()
    End Sub

    ''' <summary>True when a form cancelled its closing, so the program stays open.</summary>
    Private Function QuitScript() As Boolean
        ' Each step below that throws (for example CShort on a width above 32767) jumps to the
        ' Catch. The culture is restored there and the function returns False, so the close goes
        ' ahead without saving the remaining values.
        Try
            ' First-time users never get their settings path written to the registry here.
            If Not mySiLP.FirstTimeUser Then SaveSetting(SettingsFileHKEY_CURRENT_USER, BelrenoSettingsFile)
            PM.MainLevel.LatestBelrenoLayoutFile = Nothing
            PM.Geometry.Top = CShort(Me.Location.Y)
            PM.Geometry.Left = CShort(Me.Location.X)
            PM.Geometry.Width = CShort(Me.Width)
            PM.Geometry.Height = CShort(Me.Height)
            PM.Geometry.WindowState = Me.WindowState
            PM.SaveMemoryNow()
            CloseCachingFiles()
            ' Mono's Application.Exit disposes this form before the other open forms close; their
            ' FormClosing (Belreno.PM) would then make a new main form, so they are closed first.
            Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot Me).ToList().ForEach(Sub(f) f.Close())
            ' A form still shown cancelled its closing (Cancel on a light-curve window's save question).
            ' The program then runs on, so the culture forced at Load stays.
            If Application.OpenForms.Cast(Of Form).Any(Function(f) f IsNot Me AndAlso f.Visible) Then Return True
            ' Restored just before exit so anything running during shutdown uses the user's own
            ' culture again; QuitScript then returns False by default.
            Thread.CurrentThread.CurrentCulture = myCultureInfo
            Application.Exit()
        Catch ex As Exception
            Thread.CurrentThread.CurrentCulture = myCultureInfo
            LogException(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Only messages with code &amp;H100 are inspected. The arrow keys, with or without Shift, are
    ''' routed to the active period window and never reach the base handler or child controls; every
    ''' other key goes to the base.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Try
            If msg.Msg = &H100 Then
                Select Case keyData
                    Case Keys.Control + Keys.X ' cut
                    Case Keys.Shift + Keys.Left
                        ' Shift+Left passes (True, False) and Shift+Right passes (False, False);
                        ' the plain arrows below pass True as the second argument.
                        ChangeCurrentFrequencyOfActivePerWinIfAny(True, False)
                    Case Keys.Shift + Keys.Right
                        ChangeCurrentFrequencyOfActivePerWinIfAny(False, False)

                    Case Keys.Left
                        ChangeCurrentFrequencyOfActivePerWinIfAny(True, True)
                    Case Keys.Right
                        ChangeCurrentFrequencyOfActivePerWinIfAny(False, True)
                    Case Else
                        Return MyBase.ProcessCmdKey(msg, keyData)
                End Select
            Else
                Return MyBase.ProcessCmdKey(msg, keyData)
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' If the active child is not a PerWindowForm, or there is none, the cast or the property
    ''' access throws, and the Catch turns the key press into a no-op.
    ''' </summary>
    Private Sub ChangeCurrentFrequencyOfActivePerWinIfAny(NextFreq As Boolean, IncrementFrequency As Boolean)
        Try
            Dim cPW As PerWindowForm = CType(Me.ActiveMdiChild, PerWindowForm)
            ' Make sure the current active window is per-win window before using the following instruction "frmPerWin." !
            If cPW.FrequencyIndicatorVisible Then
                cPW.MoveFrequencyCursor(NextFreq, IncrementFrequency)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing if anything throws. ObsWinCounter has already been incremented by then, but
    ''' the window is not added to ObsWins, because the Add is the last step before returning.
    ''' </summary>
    Public Function CreateNewObsWin(Optional ShowWin As Boolean = True, Optional LoadDefaults As Boolean = False) As ObsWindow
        Try
            set_wait_cursor(True)
            CreationNewObsWinOngoing = True

            'create an instance of the obs window
            Dim newObsWinForm As New ObsWindowForm
            Dim NewObsWin As New ObsWindow

            ObsWinCounter = ObsWinCounter + 1

            Dim title As String = ObsWinTitlePrefix & Trim(CStr(ObsWinCounter))
            newObsWinForm.Text = title
            ' Set before Show so the form opens as an MDI child of this form rather than as a
            ' top-level window.
            newObsWinForm.MdiParent = Me

            'set the parentobswin
            newObsWinForm.ParentObsWin = NewObsWin

            newObsWinForm.XAxisTitleLabel.Visible = True ' TO BE SURE THEY ARE PROPERLY SCALED IN RESIZE FUNCTION
            newObsWinForm.YAxisTitleLabel.Visible = True ' TO BE SURE THEY ARE PROPERLY SCALED IN RESIZE FUNCTION

            ' With ShowWin False the form is built and registered but stays hidden until the
            ' caller shows it.
            If ShowWin Then newObsWinForm.Show()

            NewObsWin.SetObsWinForm(newObsWinForm)
            ' Defaults are loaded after SetObsWinForm, so the ObsWindow already refers to its form
            ' at that point.
            If LoadDefaults Then NewObsWin.LoadLCParametersDefaultValues()

            ObsWins.Add(NewObsWin)
            CreationNewObsWinOngoing = False
            set_wait_cursor(False)
            Return NewObsWin
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
            CreationNewObsWinOngoing = False
        End Try
    End Function

    ''' <summary>
    ''' Copies the mail settings from PM.MainLevel into EmailServer. It must be called again after
    ''' those settings change, since EmailServer keeps its own copies.
    ''' </summary>
    Public Sub SetEmailSystemVariables()
        Try
            EmailServer.EnableSSL = PM.MainLevel.EmailSSLChecked
            EmailServer.Authenticate = PM.MainLevel.EmailAuthenticateChecked
            EmailServer.UserName = PM.MainLevel.EmailUserName
            EmailServer.PassWord = PM.MainLevel.EmailPassWord
            EmailServer.SMTP_Server = PM.MainLevel.EmailSMTP
            EmailServer.SMTP_Port = PM.MainLevel.EmailPort
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The Try wraps the outer loop, so one failing window stops the redraw of every window after
    ''' it. Each observation window is resized and redrawn only after all of its period windows.
    ''' </summary>
    Public Sub ReDrawWins()
        Try
            For Each obsWin As ObsWindow In ObsWins
                For Each perWin As PerWindow In obsWin.PerWins
                    ' 2D WWZ windows are refreshed without touching any phase window; 3D ones
                    ' redraw their phase window only if it is visible.
                    If perWin.Is2DWWZPerWin Then
                        perWin.PerWinForm.RefreshFormForParameters()
                        perWin.PerWinForm.ReDrawRightGraph(True)

                    ElseIf perWin.Is3DWWZPerWin Then
                        perWin.WWZPerWinForm.Refresh()
                        If perWin.WWZPerWinForm.PhaseWinFormVisible Then
                            perWin.WWZPerWinForm.PhaseWinForm.ResizeAndRecreateEverything()
                            perWin.WWZPerWinForm.PhaseWinForm.DisplayPhaseCurves(True)
                        End If

                    Else
                        ' For ordinary period windows the phase window, if visible, is rebuilt
                        ' before the period form itself is refreshed.
                        If perWin.PerWinForm.PhaseWinFormVisible Then
                            perWin.PerWinForm.PhaseWinForm.ResizeAndRecreateEverything()
                            perWin.PerWinForm.PhaseWinForm.DisplayPhaseCurves(True)
                        End If
                        perWin.PerWinForm.RefreshFormForParameters()
                        perWin.PerWinForm.ReDrawRightGraph(True)


                    End If
                Next
                Call obsWin.ObsWinForm.ResizeMaximized()
                Call obsWin.ObsWinForm.DisplayCurves(True)
            Next
        Catch ex As Exception
            ' Do nothing
        End Try
    End Sub

    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click
        DoCreateAndDisplayNewObservationWindow()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        ' The returned cancel flag is ignored here; if a window refuses to close, QuitScript
        ' returns without exiting and the program keeps running.
        QuitScript()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        AutoSaveLayoutFile()
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsToolStripMenuItem.Click
        SaveLayoutFileDialog()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        LoadBelrenoPernFile2()
    End Sub

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        ' Closes whichever MDI child is active, whether an observation, period or phase window.
        Me.ActiveMdiChild.Close()
    End Sub

    Private Sub SettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem.Click
        Try
            My.Forms.GlobalSettingsForm.UpDateGUI()
            My.Forms.GlobalSettingsForm.Show()
            My.Forms.GlobalSettingsForm.BringToFront()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs at load, on MdiChildActivate and, deferred, on MdiChildRemoved. Several items copy the
    ''' Enabled state of an item set earlier, so those source lines must stay ahead of the lines
    ''' that read them.
    ''' </summary>
    Public Sub UpdateMainMenuItemsAndMainToolStripItemsVisibility()
        Try
            With Me
                MailObservationsFileToolStripMenuItem.Enabled = Not MailObsFileFormVisible
                MailObservationsFileToolStripMenuItem.Visible = IsObsWinActive
                CleanAllLPReportFilesToolStripMenuItem.Visible = HasAllObsWinActiveCurveFromLPReportFile
                FALCHarrisWorkbenchToolStripMenuItem.Visible = IsObsWinActive
                ObservationsWindowToolStripMenuItem.Visible = IsObsWinActive
                PeriodWindowToolStripMenuItem.Visible = IsPerWinActive OrElse IsPer3DCurrentWinActive
                PhaseWindowToolStripMenuItem.Visible = IsPhaseWindowActive
                PeriodAnalysisToolStripMenuItem.Visible = TopLevelNotMinnedChildFormExists_ObsWinFormWithTotalSeriesGreaterThanZero
                PerPeriodAnalysisToolStripMenuItem.Visible = IsPerWinActive AndAlso Not IsModelTabPage
                ' Source for the eight items below; moving this line after them would leave them
                ' with the previous state.
                .LightcurveWorkbenchToolStripMenuItem.Enabled = TopLevelNotMinnedChildFormExists_ObsWinFormWithTotalSeriesGreaterThanZero
                .FullViewToolStripMenuItem.Enabled = LightcurveWorkbenchToolStripMenuItem.Enabled
                .CopyImageToClipboardToolStripMenuItem.Enabled = LightcurveWorkbenchToolStripMenuItem.Enabled
                .CopyObservationsToClipboardToolStripMenuItem.Enabled = LightcurveWorkbenchToolStripMenuItem.Enabled
                .ExportObservationsToFileToolStripMenuItem.Enabled = LightcurveWorkbenchToolStripMenuItem.Enabled
                .InfoToolStripMenuItem.Enabled = LightcurveWorkbenchToolStripMenuItem.Enabled
                .TextualViewToolStripMenuItem.Enabled = LightcurveWorkbenchToolStripMenuItem.Enabled
                .PropertiesToolStripMenuItem.Enabled = LightcurveWorkbenchToolStripMenuItem.Enabled
                .ObservationSetsToolStripMenuItem.Enabled = LightcurveWorkbenchToolStripMenuItem.Enabled

                ' Close depends only on ObsWins.Count, not on TM.
                .SaveToolStripMenuItem.Enabled = (ObsWins.Count > 0) AndAlso Not TM
                .SaveAsToolStripMenuItem.Enabled = (ObsWins.Count > 0) AndAlso Not TM
                .CloseToolStripMenuItem.Enabled = (ObsWins.Count > 0)

                Me.PrintToolStripMenuItem.Enabled = IsPrintEnable()
                Me.PrintPreviewToolStripMenuItem.Enabled = Me.PrintToolStripMenuItem.Enabled
                Me.PageSetupToolStripMenuItem.Enabled = PrintToolStripMenuItem.Enabled

                AddObservationSetToolStripMenuItem.Enabled = Not IsXLSLCActive
                AddMultipleObservationSetsToolStripMenuItem.Enabled = Not IsXLSLCActive

                'Window menu items visibility
                WindowToolStripMenuItem.Visible = NumberOfMDIWindows() > 0
                CloseAllObservationsWindowsToolStripMenuItem.Visible = (ObsWins.Count > 0)
                CloseAllPeriodWindowsToolStripMenuItem.Visible = NumberOfPerWindows() > 0
                CloseAllPhaseWindowsToolStripMenuItem.Visible = NumberOfPhaseWindows() > 0

                CloseAllWindowsToolStripMenuItem.Visible = WindowToolStripMenuItem.Visible
                WindowToolStripSeparator1.Visible = NumberOfMDIWindows() > 0
                TileHorizontallyToolStripMenuItem.Visible = True
                TileVerticallyToolStripMenuItem.Visible = True
                CascadeToolStripMenuItem.Visible = True
                ArrangeIconsToolStripMenuItem.Visible = True

                DeleteAllToolStripMenuItem.Enabled = Not IsXLSLCActive


                ' When no period window is active, the frequency-cursor and CLEANest items keep
                ' whatever state they were last given.
                If IsPerWinActive Then
                    If IsFrequencyIndicatorVisible Then
                        ShowFrequencyCursorToolStripMenuItem.Text = HideFrequencyCursorText
                        FrequencyCursorValueToolStripMenuItem.Enabled = True
                        PhaseWinAtFrequencyCursorValueToolStripMenuItem.Enabled = True
                    Else
                        ShowFrequencyCursorToolStripMenuItem.Text = ShowFrequencyCursorText
                        FrequencyCursorValueToolStripMenuItem.Enabled = False
                        PhaseWinAtFrequencyCursorValueToolStripMenuItem.Enabled = False
                    End If
                    CLEANestWorkbenchToolStripMenuItem.Visible = IsAValideCleanestActiveWindow
                    CLEANestSeparator.Visible = IsAValideCleanestActiveWindow
                End If

                ' Source for the three buttons below; Copy Data is additionally disabled for a 3D
                ' WWZ window.
                CopyImageToolStripButton.Enabled = IsPrintEnable()
                CopyDataToolStripButton.Enabled = .CopyImageToolStripButton.Enabled AndAlso Not IsPer3DCurrentWinActive
                ExportDataToolStripButton.Enabled = .CopyImageToolStripButton.Enabled
                InfoToolStripButton.Enabled = .CopyImageToolStripButton.Enabled
                PropertiesToolStripButton.Enabled = .CopyImageToolStripButton.Enabled

                CopyDaToolStripMenuItem.Visible = Not IsPer3DCurrentWinActive
                InfoToolStripMenuItem1.Visible = Not IsModelTabPage

                SaveToolStripButton.Enabled = (ObsWins.Count > 0)
                PrintToolStripButton.Enabled = IsPrintEnable()
                PrintPreviewToolStripButton.Enabled = Me.PrintToolStripButton.Enabled
                PageSetupToolStripButton.Enabled = PrintToolStripButton.Enabled
                CleanAllLPReportFilesToolStripMenuItem.Visible = HasAllObsWinActiveCurveFromLPReportFile()
                ObsSet_SplitToolStripMenuItem.Enabled = Not IsXLSLCActive
                ObsSet_DeleteToolStripMenuItem1.Enabled = Not IsXLSLCActive
                SortByToolStripMenuItem.Enabled = Not IsXLSLCActive
            End With
        Catch ex As Exception
            Global.Belreno.DebugLogger.DebugLog(FormatMethodName("UpdateMainMenuItemsAndMainToolStripItemsVisibility"), ex.ToString())
            LogException(ex, False)
        End Try
    End Sub


    ''' <summary>
    ''' Sums PerWins over all observation windows; on an exception it returns 0, the default for an
    ''' Integer function.
    ''' </summary>
    Private Function NumberOfPerWindows() As Integer
        Try
            Dim nPW As Integer = 0
            For Each objObsWin As ObsWindow In ObsWins
                nPW = nPW + objObsWin.PerWins.Count
            Next
            Return nPW
        Catch ex As Exception

        End Try
    End Function

    Private Function NumberOfPhaseWindows() As Integer
        Try
            Dim nPhaseW As Integer = 0
            For Each objObsWin As ObsWindow In ObsWins
                nPhaseW = nPhaseW + objObsWin.PhaseWins.Count
            Next
            Return nPhaseW
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Example: 2 observation windows with 3 period and 1 phase window between them give 6, which
    ''' decides whether the Window menu is shown.
    ''' </summary>
    Private Function NumberOfMDIWindows() As Integer
        Try
            Return ObsWins.Count + NumberOfPerWindows() + NumberOfPhaseWindows()
        Catch ex As Exception
            ' Do nothing
        End Try
    End Function

    ''' <summary>
    ''' Printing, and the copy, export, info and properties buttons, are enabled when any one of the
    ''' five window conditions holds.
    ''' </summary>
    Private Function IsPrintEnable() As Boolean
        Try
            Return TopLevelNotMinnedChildFormExists_ObsWinFormWithTotalSeriesGreaterThanZero OrElse IsPerWinActive OrElse IsModelTabPage OrElse IsPer3DCurrentWinActive OrElse IsPhaseWindowActive
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' With no active child, Name is read from Nothing, which throws, and the Catch returns False;
    ''' name comparisons are case-insensitive under Option Compare Text.
    ''' </summary>
    Private Function IsObsWinActive() As Boolean
        Try
            Return Me.ActiveMdiChild.Name = ObsWindowFormName
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function IsPerWinActive() As Boolean
        Try
            Return Me.ActiveMdiChild.Name = PerWindowFormName
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both the form name and the analysis method must match; a cast failure on another form type
    ''' returns False.
    ''' </summary>
    Private Function IsAValideCleanestActiveWindow() As Boolean
        Try
            Return Me.ActiveMdiChild.Name = CleanestWorkbenchFormName AndAlso CType(Me.ActiveMdiChild, PerWindowForm).ParentPerWin.PeriodAnalysisMethod = PMethod.cCleanestAnalysis
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True only for a period window whose ParentPerWin is a 2D WWZ one; the name check comes
    ''' first, so the cast runs only on that form name.
    ''' </summary>
    Private Function IsModelTabPage() As Boolean
        Try
            Return IsPerWinActive() AndAlso CType(Me.ActiveMdiChild, PerWindowForm).ParentPerWin.Is2DWWZPerWin
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Any active child that is not a WWZPerWindowForm makes the cast throw and returns False.
    ''' </summary>
    Private Function IsPer3DCurrentWinActive() As Boolean
        Try
            Return CType(Me.ActiveMdiChild, WWZPerWindowForm).ParentPerWin.Is3DWWZPerWin
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when the active observation window holds an AAVSO or DASCH light curve or a curve from
    ''' the GBD format; these conditions disable the add, split, delete and sort items.
    ''' </summary>
    Private Function IsXLSLCActive() As Boolean
        Try
            Return CType(Me.ActiveMdiChild, ObsWindowForm).ParentObsWin.IsAAVSOLightCurve OrElse CType(Me.ActiveMdiChild, ObsWindowForm).ParentObsWin.IsDASCHLightCurve OrElse CType(Me.ActiveMdiChild, ObsWindowForm).ParentObsWin.HasCurveFromGBDFileFormat()
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as any observation window, active or not, holds an LP report-file
    ''' curve.
    ''' </summary>
    Private Function HasAllObsWinActiveCurveFromLPReportFile() As Boolean
        Try
            For Each objObsWin As ObsWindow In ObsWins
                If objObsWin.IsLPReportFileLightCurve Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the frequency indicator of the active period window; any other active form type gives
    ''' False.
    ''' </summary>
    Private Function IsFrequencyIndicatorVisible() As Boolean
        Try
            Return CType(Me.ActiveMdiChild, PerWindowForm).FrequencyIndicatorVisible
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
