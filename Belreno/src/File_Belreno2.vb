' Restores a saved workspace from a line-oriented text layout file. It rebuilds observation
' windows with their data sets, overlays and sticky notes, each followed by its period-analysis
' windows and, nested under each of those, their phase windows. The public entry point opens one
' StreamReader in LayoutFile, and every private reader advances it in strict file order, so each
' section method must consume exactly as many lines as the file holds for it or every later value
' shifts. Sections are first parsed into module-level staging records and then copied onto newly
' created forms. mObsWin, mPerWin and mPhaseWin hold the most recently built windows so that later
' sections attach to the right parent.
Option Compare Text

Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting

Module File_Belreno2

    ''' <summary>
    ''' Single reader shared by every parsing method. The public entry points open it and close it
    ''' on both success and failure, so no private method opens or closes it.
    ''' </summary>
    Private LayoutFile As StreamReader
    Private NbrObsWindows As Integer
    Private NbrPerWindows As Integer
    Private NbrPhaseWins As Integer
    Private NbrObsSets As Integer
    Private NbrObsOverlays As Integer
    ''' <summary>
    ''' Read from the obs-set header of each observation window and overwritten by the next one.
    ''' </summary>
    Private ObsWinKey As String
    ''' <summary>
    ''' Number of observation sets that follow this window's form block; the set loop in the entry
    ''' point runs this many times.
    ''' </summary>
    Private NbrObsWinObsSets As Integer

    ''' <summary>
    ''' Most recently created observation window. The polynomial fits, sets, sticky note and period
    ''' windows of the current iteration all attach to it.
    ''' </summary>
    Private mObsWin As New ObsWindow
    ''' <summary>
    ''' Most recent period window; the phase windows read after it use it as their parent.
    ''' </summary>
    Private mPerWin As New PerWindow
    ''' <summary>
    ''' Most recent phase window, the target of the phase sticky note section.
    ''' </summary>
    Private mPhaseWin As New PhaseWindow

    ''' <summary>
    ''' Staging records: each section parser fills one of these from the file, and a later method
    ''' copies the values onto a real form. myPerWinFormS and myPhaseWinFormS are reset to defaults
    ''' after each window, so their values never reach the next one.
    ''' </summary>
    Private myObsWinForm As ObsWinFormS
    Private myObsSet As ObsSetS
    ''' <summary>
    ''' Shared across all overlays of a file. Margin cursor flags and JDs set by one overlay stay in
    ''' place while later overlays are read, which is how a polynomial fit overlay picks up the
    ''' cursor range read before it.
    ''' </summary>
    Private myOverlayS As OverlayS
    Private myNotePadS As NotePadS
    Private myPerWinFormS As PerWinFormS
    Private myPhaseWinFormS As PhaseWinFormS

    ''' <summary>
    ''' Overlay type numbers as stored in the file. Only cPolynomialFit and cMarginCursor have extra
    ''' header lines, and only cYErrorBars changes how the data lines are read; the other types take
    ''' the common path.
    ''' </summary>
    Private Enum OverlayTypeEnum
        cCLEANestModelFunction = 0
        cResiduals = 1
        cYErrorBars = 2
        cPolynomialFit = 3
        cExtremumIndicator = 4
        cMarginCursor = 5
    End Enum

    ''' <summary>
    ''' Observation window settings in file units: positions and sizes in twips, colors already
    ''' decoded from Win32 integers to Color, and styles and window state as raw integers.
    ''' </summary>
    Private Structure ObsWinFormS
        Dim Left As Integer
        Dim Top As Integer
        Dim Width As Integer
        Dim Height As Integer
        Dim WindowState As Integer
        Dim PPTYLength As Integer
        Dim LineWidth As Integer
        Dim LineStyle As Integer
        Dim XGridLength As Integer
        Dim YGridLength As Integer
        Dim WindowStyle As Integer
        Dim MarginCursorLineWidth As Integer
        Dim MarginCursorLineStyle As Integer
        Dim ExtremumLineWidth As Integer
        Dim ExtremumLineStyle As Integer
        Dim TrendLineWidth As Integer
        Dim TrendLineStyle As Integer
        Dim XAxisMinOrig As Double
        Dim XAxisMaxOrig As Double
        Dim YAxisMinOrig As Double
        Dim YAxisMaxOrig As Double
        Dim XAxisMin As Double
        Dim XAxisMax As Double
        Dim YAxisMin As Double
        Dim YAxisMax As Double
        Dim XUnitLabelVisible As Boolean
        Dim YUnitLabelVisible As Boolean
        Dim ProjectLabelVisible As Boolean
        Dim BaseLabelVisible As Boolean
        Dim ReverseYAxis As Boolean
        Dim MouseLabelVisible As Boolean
        Dim HideInactiveData As Boolean
        Dim HideObsInfoCallOut As Boolean
        Dim XUnitLabel As String
        Dim YUnitLabel As String
        Dim ProjectLabel As String
        Dim ToolbarVisible As Boolean
        Dim HalfSizeMagErrorBar As Boolean
        Dim MarginCursorLineColor As Color
        Dim LineColor As Color
        Dim ExtremumLineColor As Color
        Dim TrendLineColor As Color
    End Structure

    ''' <summary>
    ''' One data line of an observation set. Active holds the integer flag as stored; zero means
    ''' inactive, and any other value becomes True when copied.
    ''' </summary>
    Private Structure Observation
        Dim JD As Double
        Dim Mag As Double
        Dim MagError As Double
        Dim Active As Integer
    End Structure

    ''' <summary>
    ''' Observation set header plus its data. TrendSlope and TrendIntercept are filled only when
    ''' TrendCalculated is set; otherwise they keep whatever the previous set left in this shared
    ''' record.
    ''' </summary>
    Private Structure ObsSetS
        Dim TrendCalculated As Boolean
        Dim TrendSlope As Double
        Dim TrendIntercept As Double
        Dim ObsSetKey As String
        Dim Description As String
        Dim Observer As String
        Dim Caption As String
        Dim JDOffset As Double
        Dim MagOFfset As Double
        Dim RA As Double
        Dim Decl As Double
        Dim oTrendSlope As Double
        Dim trendYIntercept As Double
        Dim XAxisMin As Double
        Dim XAxisMax As Double
        Dim YAxisMin As Double
        Dim YAxisMax As Double
        Dim AvgMag As Double
        Dim Heliocentric As Boolean
        Dim oTrendCalculated As Boolean
        Dim MagErrorVisible As Boolean
        Dim LineWidth As Integer
        Dim LineColor As Color
        Dim MagErrorColor As Color
        Dim NbrActiveObs As Long
        Dim NbrInactiveObs As Long
        Dim NbrObs As Long
        Dim obs() As Observation
    End Structure

    ''' <summary>
    ''' Overlay header and data. For polynomial fits Degree can be read twice, because the extremum
    ''' block repeats it and the second value wins.
    ''' </summary>
    Private Structure OverlayS
        Dim OverlayType As Integer 'as OverlayTypeEnum
        Dim Degree As Integer ' Degree of the polynomial fit
        Dim OverlayWidth As Integer
        Dim ExtremumIndicatorVisible As Boolean
        Dim ExtOverlayWidth As Integer
        Dim Visible As Boolean
        Dim OverlayColor As Color
        Dim ExtOverlayColor As Color
        Dim OverlayStyle As Integer
        Dim Size As Integer 'nb of points
        Dim x1 As Double
        Dim x1error As Double
        Dim y1 As Double
        Dim x() As Double
        Dim y() As Double
        Dim OverlayCursorType As String
        Dim Key As String
        Dim ObsSetId As String 'Courbes relatives à une observation
        Dim WinId As String 'courbes relatives à une fenetre d'observation
        Dim LeftMarginCursorVisible As Boolean
        Dim LeftMarginCursorJD As Double
        Dim RightMarginCursorVisible As Boolean
        Dim RightMarginCursorJD As Double
        ''' <summary>
        ''' Fits and extrema staged for the current observation window. They are recreated empty
        ''' before each window's overlays and turned into real fits by Layout_CreatePolyFits.
        ''' </summary>
        Dim PolyFits As List(Of ObsWindow.PolyFit)
        Dim PolyFitsExtrema As List(Of ObsWindow.PolyFitExtremum)
    End Structure

    ''' <summary>
    ''' Sticky note record shared by observation, period and phase windows: geometry in twips, and
    ''' Contents holding FileLength raw text lines.
    ''' </summary>
    Private Structure NotePadS
        Dim Left As Integer
        Dim Top As Integer
        Dim Width As Integer
        Dim Height As Integer
        Dim FileLength As Integer
        Dim IsVisible As Boolean
        Dim Contents() As String
    End Structure

    ''' <summary>
    ''' Period window settings. Frequencies, Thetas and the FALC arrays are zero-based here with one
    ''' spare slot, while PeakMatrix is one-based with slot 0 unused;
    ''' OpenBelrenoLayout_OpenPerWinForm shifts the first group into one-based arrays.
    ''' </summary>
    Private Structure PerWinFormS
        Dim AnalMethod As Integer
        Dim StartFreq As Double
        Dim EndFreq As Double
        Dim Epoch As Double
        Dim resolution As Integer
        Dim Nb As Integer
        Dim Nc As Integer
        Dim PhaseWinCoupledToFreqCursor As Boolean
        Dim TimeDomain As Boolean
        Dim PreWhitened As Boolean
        Dim FAPCalculated As Boolean
        Dim FAP1 As Double
        Dim FAP1error As Double
        Dim FAP2 As Double
        Dim FAP2error As Double
        Dim CalcInHours As Boolean
        Dim NumberHarmonics As Integer
        Dim RensonDm As Double
        Dim qmi As Double
        Dim qma As Double
        Dim EEBLSCalculated As Boolean
        Dim EEBLSdepth As Double
        Dim EEBLSqtran As Double
        Dim EEBLSin1 As Double
        Dim EEBLSin2 As Double
        Dim FALCDefaultMagError As Double
        Dim FALCIncr As Double
        Dim FALCresolution As Integer
        Dim XAxisMinOrig As Double
        Dim XAxisMaxOrig As Double
        Dim YAxisMinOrig As Double
        Dim YAxisMaxOrig As Double
        Dim GeomLeft As Integer
        Dim GeomTop As Integer
        Dim GeomWidth As Integer
        Dim GeomHeight As Integer
        Dim GeomWindowState As Integer
        Dim XUnitLabelVisible As Boolean
        Dim YUnitLabelVisible As Boolean
        Dim ProjectLabelVisible As Boolean
        Dim MouseLabelVisible As Boolean
        Dim FrequencyCursorLabelTransparent As Boolean
        Dim ToolbarVisible As Boolean
        Dim LineWidth As Integer
        Dim LineStyle As Integer
        Dim WindowStyle As Integer
        Dim MarginCursorLineWidth As Integer
        Dim MarginCursorLineStyle As Integer
        Dim ExtremumLineWidth As Integer
        Dim ExtremumLineStyle As Integer
        Dim FrequencyCursorLineWidth As Integer
        Dim FrequencyCursorLineStyle As Integer
        Dim CurveLineWidth As Integer
        Dim NbrPeriods As Integer
        Dim LineColor As Color
        Dim MarginCursorLineColor As Color
        Dim ExtremumLineColor As Color
        Dim FrequencyCursorLineColor As Color
        Dim CurveLineColor As Color
        Dim XGridLength As Double
        Dim YGridLength As Double
        Dim XAxisMin As Double
        Dim XAxisMax As Double
        Dim YAxisMin As Double
        Dim YAxisMax As Double
        Dim XUnitLabel As String
        Dim YUnitLabel As String
        Dim ProjectLabel As String
        Dim Frequencies() As Double
        Dim Thetas() As Double
        Dim FALC_U1() As Double
        Dim FALC_U2() As Double
        Dim PeakMatrix() As PerWindow.PeakMatElem
        Dim Aarray() As PerWindow.pObservation
    End Structure

    ''' <summary>
    ''' Phase window settings, read by the three OpenPhaseWinLayout readers and applied in
    ''' OpenPhaseWinLayout_OpenPhaseWin.
    ''' </summary>
    Private Structure PhaseWinFormS
        Dim FreqVal As Double
        Dim TheEpoch As Double
        Dim EEBLS_FitsVisible As Boolean
        Dim XAxisMinOrig As Double
        Dim XAxisMaxOrig As Double
        Dim YAxisMinOrig As Double
        Dim YAxisMaxOrig As Double
        Dim XAxisMin As Double
        Dim XAxisMax As Double
        Dim YAxisMin As Double
        Dim YAxisMax As Double
        Dim GeomLeft As Integer
        Dim GeomTop As Integer
        Dim GeomWidth As Integer
        Dim GeomHeight As Integer
        Dim GeomWindowState As Integer
        Dim XGridLength As Integer
        Dim YGridLength As Integer
        Dim XUnitLabelVisible As Boolean
        Dim YUnitLabelVisible As Boolean
        Dim ProjectLabelVisible As Boolean
        Dim MouseLabelVisible As Boolean
        Dim DoubleSidedView As Boolean
        Dim PhaseDotsBlack As Boolean
        Dim ToolbarVisible As Boolean
        Dim LineWidth As Integer
        Dim LineStyle As Integer
        Dim WindowStyle As Integer
        Dim MarginCursorLineWidth As Integer
        Dim MarginCursorLineStyle As Integer
        Dim ExtremumLineWidth As Integer
        Dim ExtremumLineStyle As Integer
        Dim CurveLineWidth As Integer

        Dim LineColor As Color
        Dim MarginCursorLineColor As Color
        Dim ExtremumLineColor As Color
        Dim XUnitLabel As String
        Dim YUnitLabel As String
        Dim ProjectLabel As String

        Dim MeanCurveLineColor As Color
        Dim MeanCurveLineStyle As Integer
        Dim MeanCurveLineWidth As Integer
    End Structure


    ''' <summary>
    ''' Returns True only when the first line starts with cst_BelrenoBinary and the second with
    ''' cst_Layout. Option Compare Text makes both checks case-insensitive. Any read error returns
    ''' False.
    ''' </summary>
    Public Function BelrenoBinary_IsAFormerBelrenoLayoutFile(ByVal DataFilePath As String) As Boolean

        Try
            ' Uses the module reader so the catch block can close it. If opening itself fails,
            ' LayoutFile may still be Nothing or a reader from an earlier call, hence the inner
            ' Try around Close.
            LayoutFile = My.Computer.FileSystem.OpenTextFileReader(DataFilePath)

            Dim LineRead As String = LayoutFile.ReadLine
            If Left(LineRead, 15) = cst_BelrenoBinary Then
                LineRead = LayoutFile.ReadLine
                If Left(LineRead, 9) = cst_Layout Then
                    BelrenoBinary_IsAFormerBelrenoLayoutFile = True
                End If
            End If
            LayoutFile.Close()
            Exit Function
        Catch ex As Exception
            Try
                LayoutFile.Close()

            Catch ex1 As Exception
            End Try
            BelrenoBinary_IsAFormerBelrenoLayoutFile = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Entry point for loading a layout file. The version line and header are checked first. Then,
    ''' for each observation window, it reads in fixed order: two counts, the overlays, the set
    ''' header, the window form, the sets, the sticky note, and the period windows with their nested
    ''' phase windows. Any exception stops the load, closes the file and logs it, leaving the
    ''' windows already created open.
    ''' </summary>
    Public Sub BelrenoBinary_OpenAsBelrenoOneDotThreePointSevenLayoutFile(ByVal DataFilePath As String)

        Try

            Base.set_wait_cursor(True)
            ' Stamps the running product version on the main form, not the version number read
            ' from the file.
            My.Forms.Belreno.BelrenoFile_CreatedWithVersion = CStr(My.Forms.Belreno.BelrenoProductVersion)

            LayoutFile = My.Computer.FileSystem.OpenTextFileReader(DataFilePath)

            ' Consumes the first two lines. On an unsupported version the message box has already
            ' been shown, so only the reader needs closing here.
            If Not OpenBelrenoLayout_TestIfFileIsLegacy() Then
                LayoutFile.Close()
                Exit Sub
            End If

            ' Every count in the file is a line of its own, converted with CInt. A zero count
            ' skips its loop, since For with an upper bound of -1 runs no iterations.
            NbrObsWindows = CInt(LayoutFile.ReadLine)
            For nObsWin As Integer = 0 To NbrObsWindows - 1
                NbrObsSets = CInt(LayoutFile.ReadLine)
                ' Overlays come before their window in the file, so they can only be staged into
                ' myOverlayS here. Layout_OpenObsWin and Layout_CreatePolyFits apply them later.
                NbrObsOverlays = CInt(LayoutFile.ReadLine)
                ' Resets the staged fit lists so the fits of one window never reach the next.
                ObsWin_InitAttributeOvertimeListsForOpeningALayoutFile()
                For nOverlay As Integer = 0 To NbrObsOverlays - 1
                    Layout_OpenOverlay()
                Next
                ' The header sets NbrObsWinObsSets, the count the set loop below uses.
                Layout_OpenObsWinObsSetsHeader()

                ' Creates the real window. It must come before the set loop because each set is
                ' added to mObsWin.
                Layout_OpenObsWin()

                For nObsSet As Integer = 0 To NbrObsWinObsSets - 1
                    OpenObsSetLayout_OpenOverlayObsSection()
                Next

                OpenObsWinLayout_OpenObsWinStickyNoteSection()
                ' Runs after all sets are loaded because the refit gathers observations from
                ' mObsWin.ObsSets.
                Layout_CreatePolyFits()

                ' Period windows follow the sticky note section of their observation window, and
                ' each carries its own phase windows.
                NbrPerWindows = CInt(LayoutFile.ReadLine)
                ' Lets pending window messages run so the forms created so far can paint during a
                ' long load.
                Application.DoEvents()

                For nPerWin As Integer = 0 To NbrPerWindows - 1
                    OpenBelrenoLayout_OpenPerWinSection()
                Next

                ' Applies the saved visible axis ranges to the observation window and turns on
                ' zoom mode.
                OpenObsWinLayout_SetObsWinCrossBarsVisiblity()

            Next

            LayoutFile.Close()

            Base.set_wait_cursor(False)

            Exit Sub

        Catch ex As Exception
            ' Any parse or UI failure ends the whole load. The wait cursor is reset and the reader
            ' closed before the exception is logged.
            Base.set_wait_cursor(False)
            LayoutFile.Close()
            Base.LogException(ex, False)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Reads the version line and returns False after telling the user when it is too old.
    ''' Otherwise it also discards the following header line, so the reader sits on the window
    ''' count.
    ''' </summary>
    Private Function OpenBelrenoLayout_TestIfFileIsLegacy() As Boolean

        Dim IsSupported As Boolean = OpenBelrenoLayout_IsFileVersionSupported()
        If Not IsSupported Then
            MsgBox(msg_FileLayoutsLegacy, MsgBoxStyle.Critical, msg_ThisFileVersionIsNotSupportedAnymore)
            Return False
        Else
            OpenBelrenoLayout_SkipHeaderLine()
            Return True
        End If

    End Function

    Private Function OpenBelrenoLayout_IsFileVersionSupported() As Boolean

        Dim splitval() As String

        ' The version is the third space-separated token of the first line. For a third token of
        ' 1.4 the numeric test 1.4 >= 1.39 passes, while 1.38 fails. A line with fewer than three
        ' tokens throws, which the caller's handler catches.
        splitval = LayoutFile.ReadLine.Trim.Split(" "c)
        Return CDbl(splitval(2)) >= 1.39

    End Function

    Private Sub OpenBelrenoLayout_SkipHeaderLine()

        ' Discards the second header line, the one IsAFormerBelrenoLayoutFile compares with
        ' cst_Layout.
        LayoutFile.ReadLine()

    End Sub

    ''' <summary>
    ''' Reads the window geometry in twips and the original axis limits, then discards one line. The
    ''' twips values are converted to pixels only in Layout_OpenObsWin.
    ''' </summary>
    Private Sub Layout_OpenObsWinSection()

        myObsWinForm.Left = CInt(LayoutFile.ReadLine)
        myObsWinForm.Top = CInt(LayoutFile.ReadLine)
        myObsWinForm.Width = CInt(LayoutFile.ReadLine)
        myObsWinForm.Height = CInt(LayoutFile.ReadLine)
        myObsWinForm.WindowState = CInt(LayoutFile.ReadLine)
        myObsWinForm.XAxisMinOrig = CDbl(LayoutFile.ReadLine)
        myObsWinForm.XAxisMaxOrig = CDbl(LayoutFile.ReadLine)
        myObsWinForm.YAxisMinOrig = CDbl(LayoutFile.ReadLine)
        myObsWinForm.YAxisMaxOrig = CDbl(LayoutFile.ReadLine)
        LayoutFile.ReadLine()

    End Sub

    ''' <summary>
    ''' Reads the rest of the observation window block. Booleans are stored as integers, so
    ''' CBool(CInt(...)) maps 0 to False and any other number to True; colors are Win32 integers
    ''' decoded with ColorTranslator.FromWin32. The bare ReadLine calls consume stored fields that
    ''' are not restored, and removing any of them would shift every later field.
    ''' </summary>
    Private Sub Layout_OpenObsWinSections2to4()

        myObsWinForm.XUnitLabel = LayoutFile.ReadLine
        myObsWinForm.YUnitLabel = LayoutFile.ReadLine
        myObsWinForm.XUnitLabelVisible = CBool(CInt(LayoutFile.ReadLine))
        myObsWinForm.YUnitLabelVisible = CBool(CInt(LayoutFile.ReadLine))
        myObsWinForm.ProjectLabelVisible = CBool(CInt(LayoutFile.ReadLine))
        myObsWinForm.BaseLabelVisible = CBool(CInt(LayoutFile.ReadLine))
        myObsWinForm.LineWidth = CInt(LayoutFile.ReadLine)
        myObsWinForm.LineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myObsWinForm.LineStyle = CInt(LayoutFile.ReadLine)
        myObsWinForm.XGridLength = CInt(LayoutFile.ReadLine)
        myObsWinForm.YGridLength = CInt(LayoutFile.ReadLine)
        myObsWinForm.ReverseYAxis = CBool(CInt(LayoutFile.ReadLine))
        myObsWinForm.MouseLabelVisible = CBool(CInt(LayoutFile.ReadLine))
        myObsWinForm.WindowStyle = CInt(LayoutFile.ReadLine)
        myObsWinForm.MarginCursorLineWidth = CInt(LayoutFile.ReadLine)
        myObsWinForm.MarginCursorLineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myObsWinForm.MarginCursorLineStyle = CInt(LayoutFile.ReadLine)
        myObsWinForm.ExtremumLineWidth = CInt(LayoutFile.ReadLine)
        myObsWinForm.ExtremumLineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myObsWinForm.ExtremumLineStyle = CInt(LayoutFile.ReadLine)
        myObsWinForm.TrendLineWidth = CInt(LayoutFile.ReadLine)
        myObsWinForm.TrendLineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myObsWinForm.TrendLineStyle = CInt(LayoutFile.ReadLine)
        myObsWinForm.HideInactiveData = CBool(CInt(LayoutFile.ReadLine))

        ' Five stored fields are skipped here, and five more after the visible axis limits.
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()

        ' Visible axis limits, applied at the end of the window by
        ' OpenObsWinLayout_SetObsWinCrossBarsVisiblity.
        myObsWinForm.XAxisMin = CDbl(LayoutFile.ReadLine)
        myObsWinForm.XAxisMax = CDbl(LayoutFile.ReadLine)
        myObsWinForm.YAxisMin = CDbl(LayoutFile.ReadLine)
        myObsWinForm.YAxisMax = CDbl(LayoutFile.ReadLine)

        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()

        myObsWinForm.ProjectLabel = LayoutFile.ReadLine

        LayoutFile.ReadLine()
        myObsWinForm.ToolbarVisible = CBool(CInt(LayoutFile.ReadLine))
        myObsWinForm.HalfSizeMagErrorBar = CBool(CInt(LayoutFile.ReadLine))

    End Sub

    ''' <summary>
    ''' Builds the observation window from the staged record. It must run after the overlay loop
    ''' because margin cursor state comes from myOverlayS, and before the set loop because sets are
    ''' added to the window it creates.
    ''' </summary>
    Private Sub Layout_OpenObsWin()

        Dim il, it As Integer
        Dim mObsWinForm As ObsWindowForm
        Dim myPoint As Point

        Base.set_wait_cursor(True)

        Layout_OpenObsWinSection()
        Layout_OpenObsWinSections2to4()

        ' mObsWin is replaced here, so everything read after this point attaches to the new
        ' window.
        mObsWin = My.Forms.Belreno.CreateNewObsWin(True, False)
        mObsWin.CreationDateJD = Base.GetJulianDateNow

        mObsWinForm = mObsWin.ObsWinForm

        ' Stored twips become pixels at the screen DPI; ObsWin_ConvertTwipsToPixelsX has a worked
        ' example.
        il = ObsWin_ConvertTwipsToPixelsX(myObsWinForm.Left)
        it = ObsWin_ConvertTwipsToPixelsY(myObsWinForm.Top)

        mObsWinForm.Width = ObsWin_ConvertTwipsToPixelsX(myObsWinForm.Width)
        mObsWinForm.Height = ObsWin_ConvertTwipsToPixelsY(myObsWinForm.Height)
        ' The stored integer is cast unchecked to FormWindowState: 0 Normal, 1 Minimized, 2
        ' Maximized.
        mObsWinForm.WindowState = CType(myObsWinForm.WindowState, FormWindowState)
        ' A manual start position makes the form honor Location instead of a system-chosen
        ' position.
        mObsWinForm.StartPosition = FormStartPosition.Manual
        myPoint = New Point(il, it)
        mObsWinForm.Location = myPoint

        mObsWinForm.ToolStrip1.Visible = myObsWinForm.ToolbarVisible

        mObsWinForm.TitleLabel.Text = myObsWinForm.ProjectLabel
        mObsWinForm.TitleLabel.Visible = myObsWinForm.ProjectLabelVisible

        mObsWinForm.XAxisTitleLabelPrefix = myObsWinForm.XUnitLabel
        mObsWinForm.YAxisTitleLabelPrefix = myObsWinForm.YUnitLabel
        mObsWinForm.XAxisTitleLabel.Visible = myObsWinForm.XUnitLabelVisible
        mObsWinForm.YAxisTitleLabel.Visible = myObsWinForm.YUnitLabelVisible
        mObsWinForm.MouseLabel.Visible = myObsWinForm.MouseLabelVisible

        mObsWinForm.HideInactiveData = myObsWinForm.HideInactiveData
        mObsWinForm.HideObsInfoCallOut = myObsWinForm.HideObsInfoCallOut

        ' Margin cursors are not part of the window block. Layout_OpenObsWin takes them from the
        ' values Layout_OpenOverlay staged for visible margin-cursor overlays, and checks the
        ' toolbar buttons to match.
        mObsWinForm.LeftMarginCursorVisible = myOverlayS.LeftMarginCursorVisible
        mObsWinForm.LeftMarginCursorJD = myOverlayS.LeftMarginCursorJD
        mObsWinForm.RightMarginCursorVisible = myOverlayS.RightMarginCursorVisible
        mObsWinForm.RightMarginCursorJD = myOverlayS.RightMarginCursorJD
        mObsWinForm.LeftMarginCursorToolStripButton.Checked = myOverlayS.LeftMarginCursorVisible
        mObsWinForm.RightMarginCursorToolStripButton.Checked = myOverlayS.RightMarginCursorVisible

        Base.set_wait_cursor(True)

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Applies the visible axis limits saved in the window block and turns on zoom mode, then
    ''' resets the cross bars, passing False for their visibility.
    ''' </summary>
    Private Sub OpenObsWinLayout_SetObsWinCrossBarsVisiblity()

        Base.set_wait_cursor(True)

        mObsWin.SetMinMaxJDBrightnessVisible(myObsWinForm.XAxisMin, myObsWinForm.XAxisMax, myObsWinForm.YAxisMin, myObsWinForm.YAxisMax)

        mObsWin.ZoomMode = True
        mObsWin.ObsWinForm.ResetCrossBarsAndSetVisibility(False)

    End Sub

    ''' <summary>
    ''' Two lines sit between the overlays and the window block: a window key and the number of
    ''' observation sets.
    ''' </summary>
    Private Sub Layout_OpenObsWinObsSetsHeader()

        ObsWinKey = LayoutFile.ReadLine
        NbrObsWinObsSets = CInt(LayoutFile.ReadLine)

    End Sub

    ''' <summary>
    ''' Parses one set into myObsSet, then builds a real ObsSet on mObsWin. The set is registered
    ''' with ObsSetAdd first, and its observations are filled afterwards.
    ''' </summary>
    Private Sub OpenObsSetLayout_OpenOverlayObsSection()

        Base.set_wait_cursor(True)

        Layout_OpenObsSetSection()

        Dim ObsSet_Overlay As New ObsSet

        ' LineWidth is narrowed with CShort, so it must fit in -32768 to 32767.
        mObsWin.ObsSetAdd(ObsSet_Overlay, myObsSet.Description, myObsSet.Observer, myObsSet.LineColor, CShort(myObsSet.LineWidth), myObsSet.MagErrorColor, myObsSet.MagErrorVisible, myObsSet.Heliocentric)

        ' Exactly NbrObs slots: for 125 observations, ReDim obs(124). With zero observations,
        ' ReDim obs(-1) gives an empty array and the loop below does not run.
        ReDim ObsSet_Overlay.obs(CInt(myObsSet.NbrObs - 1))
        For nLng As Long = 0 To myObsSet.NbrObs - 1

            ObsSet_Overlay.obs(nLng).jd = myObsSet.obs(nLng).JD
            ObsSet_Overlay.obs(nLng).mag = myObsSet.obs(nLng).Mag
            ObsSet_Overlay.obs(nLng).mag_error = myObsSet.obs(nLng).MagError
            ' Stored integer flag to Boolean: 0 is inactive, anything else is active.
            ObsSet_Overlay.obs(nLng).Active = CBool(myObsSet.obs(nLng).Active)
            ' Each point is drawn with the marker of the set its key names.
            ObsSet_Overlay.obs(nLng).ObsSetKey = ObsSet_Overlay.Key

        Next

        ' Extremum values are computed only after every point is in place. The chart is refreshed
        ' last, once the set knows its parent window.
        ObsSet_Overlay.CalculateExtremumValuesDataOnly()
        ObsSet_Overlay.ParentObsWin = mObsWin
        mObsWin.ObsWinForm.PropagateObsSetChangesInOChart(ObsSet_Overlay)

    End Sub

    ''' <summary>
    ''' Layout of one set block: a discarded line, the trend flag with two optional trend lines, the
    ''' key, a skipped line, the info block, one data line per observation, and a closing line. The
    ''' optional trend lines make the block length depend on the flag.
    ''' </summary>
    Private Sub Layout_OpenObsSetSection()

        Dim LineRead As String = LayoutFile.ReadLine
        myObsSet.TrendCalculated = CBool(CInt(LayoutFile.ReadLine))
        If myObsSet.TrendCalculated Then
            myObsSet.TrendSlope = CDbl(LayoutFile.ReadLine)
            myObsSet.TrendIntercept = CDbl(LayoutFile.ReadLine)
        End If
        myObsSet.ObsSetKey = LayoutFile.ReadLine
        LayoutFile.ReadLine()

        Layout_OpenObsSetInfoSection()

        ' The data count is derived, not stored: 120 active plus 5 inactive means 125 data lines.
        myObsSet.NbrObs = myObsSet.NbrActiveObs + myObsSet.NbrInactiveObs
        ' One spare slot beyond the count; OpenObsSetLayout_OpenOverlayObsSection copies only the
        ' first NbrObs entries.
        ReDim myObsSet.obs(CInt(myObsSet.NbrObs))
        Dim Values() As String
        For nLng As Long = 0 To myObsSet.NbrObs - 1

            ' Each data line holds JD, magnitude, magnitude error and active flag as
            ' space-separated columns. A line with fewer than four columns throws.
            Values = Base.RemoveExtraSpacesFromString(LayoutFile.ReadLine.Trim).Split(" "c)

            myObsSet.obs(nLng).JD = CDbl(Values(0))
            myObsSet.obs(nLng).Mag = CDbl(Values(1))
            myObsSet.obs(nLng).MagError = CDbl(Values(2))
            myObsSet.obs(nLng).Active = CInt(Values(3))

        Next nLng

        ' Consumes the line that closes the data block.
        LineRead = LayoutFile.ReadLine

    End Sub

    ''' <summary>
    ''' Fixed-order info block of 22 lines. The NbrActiveObs and NbrInactiveObs read here decide how
    ''' many data lines the caller reads next.
    ''' </summary>
    Private Sub Layout_OpenObsSetInfoSection()

        myObsSet.Description = LayoutFile.ReadLine
        myObsSet.Observer = LayoutFile.ReadLine
        myObsSet.JDOffset = CDbl(LayoutFile.ReadLine)
        myObsSet.MagOFfset = CDbl(LayoutFile.ReadLine)
        myObsSet.Heliocentric = CBool(CInt(LayoutFile.ReadLine))
        myObsSet.RA = CDbl(LayoutFile.ReadLine)
        myObsSet.Decl = CDbl(LayoutFile.ReadLine)
        myObsSet.LineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myObsSet.LineWidth = CInt(LayoutFile.ReadLine)
        myObsSet.NbrActiveObs = CLng(LayoutFile.ReadLine)
        myObsSet.NbrInactiveObs = CLng(LayoutFile.ReadLine)
        myObsSet.oTrendCalculated = CBool(CInt(LayoutFile.ReadLine))
        myObsSet.oTrendSlope = CDbl(LayoutFile.ReadLine)
        myObsSet.trendYIntercept = CDbl(LayoutFile.ReadLine)
        myObsSet.XAxisMin = CDbl(LayoutFile.ReadLine)
        myObsSet.XAxisMax = CDbl(LayoutFile.ReadLine)
        myObsSet.YAxisMin = CDbl(LayoutFile.ReadLine)
        myObsSet.YAxisMax = CDbl(LayoutFile.ReadLine)
        myObsSet.AvgMag = CDbl(LayoutFile.ReadLine)
        myObsSet.Caption = LayoutFile.ReadLine
        myObsSet.MagErrorColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myObsSet.MagErrorVisible = CBool(CInt(LayoutFile.ReadLine))
    End Sub

    ''' <summary>
    ''' Header of one overlay: two discarded lines and the type, then type-specific lines, then
    ''' seven common lines ending with the window id. For a polynomial fit the coefficient lines are
    ''' skipped, because Layout_CreatePolyFits refits the curve from the data.
    ''' </summary>
    Private Sub Layout_OpenOverlaySection()

        Dim LineRead As String = LayoutFile.ReadLine
        LayoutFile.ReadLine()
        myOverlayS.OverlayType = CInt(LayoutFile.ReadLine)

        If myOverlayS.OverlayType = OverlayTypeEnum.cPolynomialFit Then
            myOverlayS.Degree = CInt(LayoutFile.ReadLine)
            ' Degree plus one coefficients: a cubic (Degree 3) has four lines, indices 0 to 3.
            For nCoef As Short = 0 To CShort(myOverlayS.Degree)
                LayoutFile.ReadLine()
            Next
            myOverlayS.ExtremumIndicatorVisible = CBool(CInt(LayoutFile.ReadLine))

            ' The extremum block repeats the degree, then gives the color, the width and the
            ' extremum position with its X error.
            If myOverlayS.ExtremumIndicatorVisible Then
                myOverlayS.Degree = CInt(LayoutFile.ReadLine)
                myOverlayS.ExtOverlayColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
                myOverlayS.ExtOverlayWidth = CInt(LayoutFile.ReadLine)
                myOverlayS.x1 = CDbl(LayoutFile.ReadLine)
                myOverlayS.y1 = CDbl(LayoutFile.ReadLine)
                myOverlayS.x1error = CDbl(LayoutFile.ReadLine)
            End If

        ElseIf myOverlayS.OverlayType = OverlayTypeEnum.cMarginCursor Then
            ' OverlayCursorType is later compared with cst_LeftMarginCursor and
            ' cst_RightMarginCursor; Option Compare Text makes that comparison ignore case.
            myOverlayS.OverlayCursorType = LayoutFile.ReadLine
            myOverlayS.OverlayStyle = CInt(LayoutFile.ReadLine)
        End If
        myOverlayS.Key = LayoutFile.ReadLine
        myOverlayS.ObsSetId = LayoutFile.ReadLine
        myOverlayS.Visible = CBool(CInt(LayoutFile.ReadLine))
        ' Size is the number of data lines the data section reads next.
        myOverlayS.Size = CInt(LayoutFile.ReadLine)
        myOverlayS.OverlayColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myOverlayS.OverlayWidth = CInt(LayoutFile.ReadLine)
        myOverlayS.WinId = LayoutFile.ReadLine

    End Sub

    ''' <summary>
    ''' Reads Size data lines. Error bar points are skipped; every other type stores x and y from
    ''' the first two columns. A Size of 0 gives empty arrays through ReDim x(-1).
    ''' </summary>
    Private Sub Layout_OpenOverlayDataSection()

        If myOverlayS.OverlayType = OverlayTypeEnum.cYErrorBars Then
            For nPoint As Integer = 0 To myOverlayS.Size - 1
                LayoutFile.ReadLine()
            Next
        Else
            ReDim myOverlayS.x(myOverlayS.Size - 1)
            ReDim myOverlayS.y(myOverlayS.Size - 1)
            Dim splitval() As String

            For nPoint As Integer = 0 To myOverlayS.Size - 1
                splitval = Base.RemoveExtraSpacesFromString(LayoutFile.ReadLine.Trim).Split(" "c)
                myOverlayS.x(nPoint) = CDbl(splitval(0))
                myOverlayS.y(nPoint) = CDbl(splitval(1))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Consumes the one legend line that ends each overlay.
    ''' </summary>
    Private Sub Layout_OpenOverlayLegendSection()

        Dim LineRead As String = LayoutFile.ReadLine

    End Sub

    Private Sub ObsWin_InitAttributeOvertimeListsForOpeningALayoutFile()

        myOverlayS.PolyFits = New List(Of ObsWindow.PolyFit)
        myOverlayS.PolyFitsExtrema = New List(Of ObsWindow.PolyFitExtremum)

    End Sub

    ''' <summary>
    ''' Reads one overlay completely, then derives state from it. A visible left or right margin
    ''' cursor stores its JD from the first data point. A polynomial fit becomes a staged PolyFit,
    ''' plus an extremum when its indicator is on.
    ''' </summary>
    Private Sub Layout_OpenOverlay()

        Base.set_wait_cursor(True)

        Layout_OpenOverlaySection()
        Layout_OpenOverlayDataSection()
        Layout_OpenOverlayLegendSection()

        ' A visible margin-cursor overlay needs at least one data point. With Size 0, x(0) throws
        ' and the load stops in the entry point's handler.
        If myOverlayS.OverlayType = OverlayTypeEnum.cMarginCursor AndAlso myOverlayS.OverlayCursorType = cst_LeftMarginCursor AndAlso myOverlayS.Visible Then
            myOverlayS.LeftMarginCursorVisible = True
            myOverlayS.LeftMarginCursorJD = myOverlayS.x(0)
        End If

        If myOverlayS.OverlayType = OverlayTypeEnum.cMarginCursor AndAlso myOverlayS.OverlayCursorType = cst_RightMarginCursor AndAlso myOverlayS.Visible Then
            myOverlayS.RightMarginCursorVisible = True
            myOverlayS.RightMarginCursorJD = myOverlayS.x(0)
        End If

        ' The staged fit uses PolyFit fields as carriers: JD0 and JDActiveMax take the margin
        ' cursor JDs read so far, and JDActiveMin holds the degree. Layout_CreatePolyFits reads
        ' them back in those roles.
        If myOverlayS.OverlayType = OverlayTypeEnum.cPolynomialFit Then
            Dim NewPolyFit As ObsWindow.PolyFit
            NewPolyFit = New ObsWindow.PolyFit
            ' A fresh random key is made so the extremum below can point to its fit through
            ' ParentPolyFitKey.
            NewPolyFit.Key = Base.GenerateRandomAlphanumericString()
            NewPolyFit.IsVisible = myOverlayS.Visible
            NewPolyFit.CurveColorName = myOverlayS.OverlayColor.Name
            NewPolyFit.CurveSize = myOverlayS.OverlayWidth
            NewPolyFit.JD0 = myOverlayS.LeftMarginCursorJD
            NewPolyFit.JDActiveMin = myOverlayS.Degree
            NewPolyFit.JDActiveMax = myOverlayS.RightMarginCursorJD
            myOverlayS.PolyFits.Add(NewPolyFit)

            If myOverlayS.ExtremumIndicatorVisible Then
                Dim NewExtremum As ObsWindow.PolyFitExtremum
                NewExtremum = New ObsWindow.PolyFitExtremum
                NewExtremum.CurveColorName = myOverlayS.ExtOverlayColor.Name
                NewExtremum.CurveSize = myOverlayS.ExtOverlayWidth
                NewExtremum.ExtX = myOverlayS.x1
                NewExtremum.ExtXError = myOverlayS.x1error
                NewExtremum.ExtY = myOverlayS.y1
                NewExtremum.IsVisible = myOverlayS.ExtremumIndicatorVisible
                NewExtremum.ParentPolyFitKey = NewPolyFit.Key
                myOverlayS.PolyFitsExtrema.Add(NewExtremum)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns each staged fit into a real one on mObsWin. The fit range starts at JD0 and ends at
    ''' JDActiveMax, and the degree comes from the staged JDActiveMin. Coefficients are recomputed
    ''' by least squares over the observations in range, and extrema are added as staged.
    ''' </summary>
    Private Sub Layout_CreatePolyFits()

        Dim NewPolyFit As ObsWindow.PolyFit
        Dim Points As List(Of PointF)
        Dim Fitter As PolynomialFit
        Dim Coefficients As List(Of Double)

        Base.set_wait_cursor(True)

        For Each LayoutPolyFit As ObsWindow.PolyFit In myOverlayS.PolyFits
            NewPolyFit = New ObsWindow.PolyFit
            NewPolyFit.Key = LayoutPolyFit.Key
            NewPolyFit.IsVisible = LayoutPolyFit.IsVisible
            NewPolyFit.JD0 = LayoutPolyFit.JD0
            ' The real fit starts at the left cursor JD, which replaces the degree carried in the
            ' staged field.
            NewPolyFit.JDActiveMin = LayoutPolyFit.JD0
            NewPolyFit.JDActiveMax = LayoutPolyFit.JDActiveMax
            NewPolyFit.CurveSize = LayoutPolyFit.CurveSize
            NewPolyFit.CurveColorName = LayoutPolyFit.CurveColorName

            ' Points use JD minus JD0 as X, so the coefficients belong to that shifted axis.
            Points = PolyFits_GetpPoints(NewPolyFit.JDActiveMin, NewPolyFit.JDActiveMax, NewPolyFit.JD0)
            Fitter = New PolynomialFit
            Coefficients = New List(Of Double)
            ' The degree is recovered from the staging field; for example, 3.0 gives a cubic.
            Coefficients = Fitter.PolynomialLeastSquaresFit(Points, CInt(LayoutPolyFit.JDActiveMin))
            Points = Nothing
            NewPolyFit.Coef = Coefficients
            mObsWin.PolyFits.Add(NewPolyFit)
        Next

        For Each LayoutExtremum As ObsWindow.PolyFitExtremum In myOverlayS.PolyFitsExtrema
            Dim NewExtremum As ObsWindow.PolyFitExtremum
            NewExtremum = LayoutExtremum
            mObsWin.PolyFitsExtrema.Add(NewExtremum)
        Next

    End Sub

    ''' <summary>
    ''' Collects the observations of every set in the current window into one temporary ObsSet,
    ''' sorts them with SortObs, and keeps those with a JD in the given range as single-precision
    ''' points. Subtracting JD0 keeps X small. Near JD 2,459,000 a Single can only step by 0.25, so
    ''' 2459000.3 would become 2459000.25, while an offset of 0.3 keeps about seven significant
    ''' digits.
    ''' </summary>
    Private Function PolyFits_GetpPoints(ByVal JDMin As Double, ByVal JDMax As Double, ByVal JD0 As Double) As List(Of PointF)

        Dim AllObs As New List(Of ObsSet.Observation)
        Dim TempObsSet As ObsSet
        Dim nLng As Long
        Dim Points As List(Of PointF)

        For Each CurrentObsSet As ObsSet In mObsWin.ObsSets
            ' GetObservations(False) is called for each set, and the lists are concatenated in set
            ' order.
            AllObs = AllObs.Concat(CurrentObsSet.GetObservations(False)).ToList()
        Next

        TempObsSet = New ObsSet
        ReDim TempObsSet.obs(AllObs.Count - 1)
        nLng = 0
        For Each CurrentObs As ObsSet.Observation In AllObs
            TempObsSet.obs(nLng) = CurrentObs
            nLng += 1
        Next
        AllObs = Nothing

        ' SortObs takes the last index, here nLng - 1.
        TempObsSet.SortObs(nLng - 1)

        Points = New List(Of PointF)
        For nObs As Long = 0 To nLng - 1
            If Base.IsInRange(TempObsSet.obs(nObs).jd, JDMin, JDMax) Then
                Points.Add(New PointF(CSng(TempObsSet.obs(nObs).jd - JD0), CSng(TempObsSet.obs(nObs).mag)))
            End If
        Next
        TempObsSet = Nothing

        Return Points

    End Function

    ''' <summary>
    ''' Note pad block shared by the three window kinds. It holds one line with left, top, width,
    ''' height and a visible flag, then a line count, then that many raw text lines. A FileLength of
    ''' 0 gives an empty Contents array.
    ''' </summary>
    Private Sub OpenObsWinLayout_OpenNotePadSettings()
        Dim Values() As String

        Values = Base.RemoveExtraSpacesFromString(LayoutFile.ReadLine.Trim).Split(" "c)

        myNotePadS.Left = CInt(Values(0))
        myNotePadS.Top = CInt(Values(1))
        myNotePadS.Width = CInt(Values(2))
        myNotePadS.Height = CInt(Values(3))
        myNotePadS.IsVisible = CBool(CInt(Values(4)))
        myNotePadS.FileLength = CInt(LayoutFile.ReadLine)

        ReDim myNotePadS.Contents(myNotePadS.FileLength - 1)

        For nLine As Integer = 0 To myNotePadS.FileLength - 1
            myNotePadS.Contents(nLine) = LayoutFile.ReadLine
        Next

    End Sub


    ''' <summary>
    ''' Applies the note pad just read to the observation window. The text goes in first, then a new
    ''' sticky note form is shown with the window as owner, then visibility and twips geometry are
    ''' set, and ApplySettings is called last.
    ''' </summary>
    Private Sub OpenObsWinLayout_OpenObsWinStickyNoteSection()

        OpenObsWinLayout_OpenNotePadSettings()

        Dim mStickyNoteForm As StickyNote

        For nLine As Integer = 0 To myNotePadS.FileLength - 1
            ' Lines are appended one by one, each followed by cnst_EndLine.
            mObsWin.ObsWinForm.StickyNoteRichTB.AppendText(myNotePadS.Contents(nLine) & cnst_EndLine)
        Next

        mStickyNoteForm = New StickyNote
        mObsWin.ObsWinForm.StickyNoteForm = mStickyNoteForm
        mObsWin.ObsWinForm.StickyNoteForm.ShowForm(mObsWin.ObsWinForm)
        mObsWin.ObsWinForm.StickyNoteForm.Visible = myNotePadS.IsVisible

        mObsWin.ObsWinForm.StickyNoteFormVisible = myNotePadS.IsVisible

        mObsWin.ObsWinForm.StickyNoteForm.Left = ObsWin_ConvertTwipsToPixelsX(myNotePadS.Left)
        mObsWin.ObsWinForm.StickyNoteForm.Top = ObsWin_ConvertTwipsToPixelsY(myNotePadS.Top)
        mObsWin.ObsWinForm.StickyNoteForm.Width = ObsWin_ConvertTwipsToPixelsX(myNotePadS.Width)
        mObsWin.ObsWinForm.StickyNoteForm.Height = ObsWin_ConvertTwipsToPixelsY(myNotePadS.Height)

        mObsWin.ObsWinForm.StickyNoteForm.ApplySettings()

        Base.set_wait_cursor(True)

    End Sub

    ''' <summary>
    ''' Same steps as the observation window version, applied to mPerWin's form with
    ''' cnst_EndLinePerWin. myNotePadS must already hold the period window's note pad, read in
    ''' OpenBelrenoLayout_OpenPerWinSection.
    ''' </summary>
    Private Sub PerWinLayout_OpenPerWinStickyNoteSection()
        Dim mStickyNoteForm As StickyNote

        For nLine As Integer = 0 To myNotePadS.FileLength - 1
            mPerWin.PerWinForm.StickyNoteRichTB.AppendText(myNotePadS.Contents(nLine) & cnst_EndLinePerWin)
        Next

        mStickyNoteForm = New StickyNote

        mPerWin.PerWinForm.StickyNoteForm = mStickyNoteForm
        mPerWin.PerWinForm.StickyNoteForm.ShowForm(mPerWin.PerWinForm)
        mPerWin.PerWinForm.StickyNoteForm.Visible = myNotePadS.IsVisible

        mPerWin.PerWinForm.StickyNoteFormVisible = myNotePadS.IsVisible

        mPerWin.PerWinForm.StickyNoteForm.Left = ObsWin_ConvertTwipsToPixelsX(myNotePadS.Left)
        mPerWin.PerWinForm.StickyNoteForm.Top = ObsWin_ConvertTwipsToPixelsY(myNotePadS.Top)
        mPerWin.PerWinForm.StickyNoteForm.Width = ObsWin_ConvertTwipsToPixelsX(myNotePadS.Width)
        mPerWin.PerWinForm.StickyNoteForm.Height = ObsWin_ConvertTwipsToPixelsY(myNotePadS.Height)

        mPerWin.PerWinForm.StickyNoteForm.ApplySettings()

    End Sub

    ''' <summary>
    ''' Phase window counterpart, using mPhaseWin and cnst_EndLinePhaseWin.
    ''' </summary>
    Private Sub PhaseWinLayout_OpenPhaseWinStickyNoteSection()
        Dim mStickyNoteForm As StickyNote

        For nLine As Integer = 0 To myNotePadS.FileLength - 1
            mPhaseWin.PhaseWinForm.StickyNoteRichTB.AppendText(myNotePadS.Contents(nLine) & cnst_EndLinePhaseWin)
        Next

        mStickyNoteForm = New StickyNote
        mPhaseWin.PhaseWinForm.StickyNoteForm = mStickyNoteForm
        mPhaseWin.PhaseWinForm.StickyNoteForm.ShowForm(mPhaseWin.PhaseWinForm)
        mPhaseWin.PhaseWinForm.StickyNoteForm.Visible = myNotePadS.IsVisible

        mPhaseWin.PhaseWinForm.StickyNoteFormVisible = myNotePadS.IsVisible

        mPhaseWin.PhaseWinForm.StickyNoteForm.Left = ObsWin_ConvertTwipsToPixelsX(myNotePadS.Left)
        mPhaseWin.PhaseWinForm.StickyNoteForm.Top = ObsWin_ConvertTwipsToPixelsY(myNotePadS.Top)
        mPhaseWin.PhaseWinForm.StickyNoteForm.Width = ObsWin_ConvertTwipsToPixelsX(myNotePadS.Width)
        mPhaseWin.PhaseWinForm.StickyNoteForm.Height = ObsWin_ConvertTwipsToPixelsY(myNotePadS.Height)

        mPhaseWin.PhaseWinForm.StickyNoteForm.ApplySettings()

    End Sub

    ''' <summary>
    ''' Reads one period window block and its phase windows. The parsers run in file order, and the
    ''' form is built only after all its lines are read. The frequency reader depends on the
    ''' PreWhitened and AnalMethod values read by the settings step. The settings are cleared before
    ''' the phase windows, because those use mPerWin rather than the staged record.
    ''' </summary>
    Private Sub OpenBelrenoLayout_OpenPerWinSection()

        Base.set_wait_cursor(True)

        OpenBelrenoLayout_OpenPerWinSettings()
        OpenBelrenoLayout_OpenPerWinGeometry()
        OpenBelrenoLayout_OpenPerWinLabels()
        OpenBelrenoLayout_OpenFrequencies()
        OpenBelrenoLayout_OpenPeakMatrix()
        OpenBelrenoLayout_OpenPerWinNotePadSettings()
        ' Consumes the line between the note pad and the form build.
        LayoutFile.ReadLine()
        OpenBelrenoLayout_OpenPerWinForm()
        PerWinLayout_OpenPerWinStickyNoteSection()
        OpenBelrenoLayout_ClearPerWinSettings()
        OpenBelrenoLayout_OpenPhaseWinSection()

    End Sub

    ''' <summary>
    ''' One skipped line, then 28 settings lines in fixed order.
    ''' </summary>
    Private Sub OpenBelrenoLayout_OpenPerWinSettings()

        LayoutFile.ReadLine()
        myPerWinFormS.StartFreq = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.EndFreq = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.Epoch = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.AnalMethod = CInt(LayoutFile.ReadLine)
        myPerWinFormS.resolution = CInt(LayoutFile.ReadLine)
        myPerWinFormS.Nb = CInt(LayoutFile.ReadLine)
        myPerWinFormS.Nc = CInt(LayoutFile.ReadLine)
        myPerWinFormS.PhaseWinCoupledToFreqCursor = CBool(CInt(LayoutFile.ReadLine))
        myPerWinFormS.TimeDomain = CBool(CInt(LayoutFile.ReadLine))
        myPerWinFormS.PreWhitened = CBool(CInt(LayoutFile.ReadLine))
        myPerWinFormS.FAPCalculated = CBool(CInt(LayoutFile.ReadLine))
        myPerWinFormS.FAP1 = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.FAP1error = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.FAP2 = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.FAP2error = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.CalcInHours = CBool(CInt(LayoutFile.ReadLine))
        myPerWinFormS.NumberHarmonics = CInt(LayoutFile.ReadLine)
        myPerWinFormS.RensonDm = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.qmi = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.qma = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.EEBLSCalculated = CBool(CInt(LayoutFile.ReadLine))
        myPerWinFormS.EEBLSdepth = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.EEBLSqtran = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.EEBLSin1 = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.EEBLSin2 = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.FALCDefaultMagError = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.FALCIncr = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.FALCresolution = CInt(LayoutFile.ReadLine)

    End Sub

    ''' <summary>
    ''' Geometry in twips and the original axis limits, nine lines.
    ''' </summary>
    Private Sub OpenBelrenoLayout_OpenPerWinGeometry()

        myPerWinFormS.GeomLeft = CInt(LayoutFile.ReadLine)
        myPerWinFormS.GeomTop = CInt(LayoutFile.ReadLine)
        myPerWinFormS.GeomWidth = CInt(LayoutFile.ReadLine)
        myPerWinFormS.GeomHeight = CInt(LayoutFile.ReadLine)
        myPerWinFormS.GeomWindowState = CInt(LayoutFile.ReadLine)
        myPerWinFormS.XAxisMinOrig = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.XAxisMaxOrig = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.YAxisMinOrig = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.YAxisMaxOrig = CDbl(LayoutFile.ReadLine)

    End Sub

    ''' <summary>
    ''' Labels and styles block. The bare ReadLine calls skip stored fields and must stay in place
    ''' to keep later fields aligned.
    ''' </summary>
    Private Sub OpenBelrenoLayout_OpenPerWinLabels()

        LayoutFile.ReadLine()
        myPerWinFormS.XUnitLabel = LayoutFile.ReadLine
        myPerWinFormS.YUnitLabel = LayoutFile.ReadLine
        myPerWinFormS.XUnitLabelVisible = CBool(CInt(LayoutFile.ReadLine))
        myPerWinFormS.YUnitLabelVisible = CBool(CInt(LayoutFile.ReadLine))
        myPerWinFormS.ProjectLabelVisible = CBool(CInt(LayoutFile.ReadLine))

        LayoutFile.ReadLine()
        myPerWinFormS.LineWidth = CInt(LayoutFile.ReadLine)
        myPerWinFormS.LineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myPerWinFormS.LineStyle = CInt(LayoutFile.ReadLine)

        myPerWinFormS.XGridLength = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.YGridLength = CDbl(LayoutFile.ReadLine)
        LayoutFile.ReadLine()
        myPerWinFormS.MouseLabelVisible = CBool(CInt(LayoutFile.ReadLine))
        myPerWinFormS.WindowStyle = CInt(LayoutFile.ReadLine)
        myPerWinFormS.MarginCursorLineWidth = CInt(LayoutFile.ReadLine)
        myPerWinFormS.MarginCursorLineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myPerWinFormS.MarginCursorLineStyle = CInt(LayoutFile.ReadLine)
        myPerWinFormS.ExtremumLineWidth = CInt(LayoutFile.ReadLine)
        myPerWinFormS.ExtremumLineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myPerWinFormS.ExtremumLineStyle = CInt(LayoutFile.ReadLine)
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        myPerWinFormS.FrequencyCursorLineWidth = CInt(LayoutFile.ReadLine)
        myPerWinFormS.FrequencyCursorLineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myPerWinFormS.FrequencyCursorLineStyle = CInt(LayoutFile.ReadLine)
        myPerWinFormS.CurveLineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myPerWinFormS.CurveLineWidth = CInt(LayoutFile.ReadLine)
        myPerWinFormS.XAxisMin = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.XAxisMax = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.YAxisMin = CDbl(LayoutFile.ReadLine)
        myPerWinFormS.YAxisMax = CDbl(LayoutFile.ReadLine)
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        myPerWinFormS.ProjectLabel = LayoutFile.ReadLine
        myPerWinFormS.FrequencyCursorLabelTransparent = CBool(CInt(LayoutFile.ReadLine))
        myPerWinFormS.ToolbarVisible = CBool(CInt(LayoutFile.ReadLine))
        LayoutFile.ReadLine()

    End Sub

    ''' <summary>
    ''' Reads the count, then the pre-whitened data block when PreWhitened is set, then one row per
    ''' frequency. The arrays get NbrPeriods + 1 slots, and the rows fill indices 0 to NbrPeriods -
    ''' 1.
    ''' </summary>
    Private Sub OpenBelrenoLayout_OpenFrequencies()

        myPerWinFormS.NbrPeriods = CInt(LayoutFile.ReadLine)

        If myPerWinFormS.PreWhitened Then
            OpenBelrenoLayout_OpenAarray()
        End If

        ReDim myPerWinFormS.Frequencies(myPerWinFormS.NbrPeriods)
        ReDim myPerWinFormS.Thetas(myPerWinFormS.NbrPeriods)

        Dim Values() As String

        ' For method number 14, each row carries four columns: frequency, theta and the two FALC
        ' values; other methods have two. OpenBelrenoLayout_OpenPerWinForm copies the FALC arrays
        ' only for Base.PMethod.cFALCAnalysis, so both tests have to pick the same method.
        If myPerWinFormS.AnalMethod = 14 Then
            ReDim myPerWinFormS.FALC_U1(myPerWinFormS.NbrPeriods)
            ReDim myPerWinFormS.FALC_U2(myPerWinFormS.NbrPeriods)


            For nLng As Long = 0 To myPerWinFormS.NbrPeriods - 1

                Values = Base.RemoveExtraSpacesFromString(LayoutFile.ReadLine.Trim).Split(" "c)

                myPerWinFormS.Frequencies(nLng) = CDbl(Values(0))
                myPerWinFormS.Thetas(nLng) = CDbl(Values(1))
                myPerWinFormS.FALC_U1(nLng) = CDbl(Values(2))
                myPerWinFormS.FALC_U2(nLng) = CDbl(Values(3))

            Next nLng

        Else

            For nLng As Long = 0 To myPerWinFormS.NbrPeriods - 1

                Values = Base.RemoveExtraSpacesFromString(LayoutFile.ReadLine.Trim).Split(" "c)

                myPerWinFormS.Frequencies(nLng) = CDbl(Values(0))
                myPerWinFormS.Thetas(nLng) = CDbl(Values(1))

            Next nLng

        End If

    End Sub

    Private Sub OpenBelrenoLayout_OpenAarray()

        Dim NbrPoints As Long
        Dim Values() As String


        ' Point count, followed by that many data lines read into myPerWinFormS.Aarray.
        NbrPoints = CLng(LayoutFile.ReadLine)

        ' NbrPoints+1 slots with the last one left empty; OpenBelrenoLayout_OpenPerWinForm trims
        ' it. The columns are JD, magnitude, error, phase and a Win32 color.
        ReDim myPerWinFormS.Aarray(CInt(NbrPoints))

        For nLng As Long = 0 To NbrPoints - 1

            Values = Base.RemoveExtraSpacesFromString(LayoutFile.ReadLine.Trim).Split(" "c)

            myPerWinFormS.Aarray(nLng).jd = CDbl(Values(0))
            myPerWinFormS.Aarray(nLng).mag = CDbl(Values(1))
            myPerWinFormS.Aarray(nLng).mag_error = CDbl(Values(2))
            myPerWinFormS.Aarray(nLng).phi = CDbl(Values(3))
            myPerWinFormS.Aarray(nLng).obscolor = ColorTranslator.FromWin32(CInt(Values(4)))

        Next nLng

    End Sub

    ''' <summary>
    ''' Peak list: a count, then two lines per peak, an eight-column row and a line with the
    ''' detailed-info flag. The array is one-based: with 3 peaks, ReDim PeakMatrix(3) makes slots 0
    ''' to 3, and slot 0 stays default.
    ''' </summary>
    Private Sub OpenBelrenoLayout_OpenPeakMatrix()

        Dim NbrPeaks As Integer
        Dim Values() As String

        NbrPeaks = CInt(LayoutFile.ReadLine)

        ReDim myPerWinFormS.PeakMatrix(NbrPeaks)

        For nPeak As Integer = 1 To NbrPeaks

            Values = Base.RemoveExtraSpacesFromString(LayoutFile.ReadLine.Trim).Split(" "c)

            myPerWinFormS.PeakMatrix(nPeak).Freq = CDbl(Values(0))
            myPerWinFormS.PeakMatrix(nPeak).freqerr = CDbl(Values(1))
            myPerWinFormS.PeakMatrix(nPeak).pererr = CDbl(Values(2))
            myPerWinFormS.PeakMatrix(nPeak).ampl = CDbl(Values(3))
            myPerWinFormS.PeakMatrix(nPeak).amplerr = CDbl(Values(4))
            myPerWinFormS.PeakMatrix(nPeak).Phase = CDbl(Values(5))
            myPerWinFormS.PeakMatrix(nPeak).power = CDbl(Values(6))
            ' The eighth column is read as Double, so any nonzero value, including 1.0, makes the
            ' peak visible.
            myPerWinFormS.PeakMatrix(nPeak).Visible = Not (CDbl(Values(7)) = 0)
            myPerWinFormS.PeakMatrix(nPeak).detailed_info = CBool(CInt(LayoutFile.ReadLine))

        Next

    End Sub

    ''' <summary>
    ''' Resets every field and array of the staged period record to its default before the next
    ''' period window.
    ''' </summary>
    Private Sub OpenBelrenoLayout_ClearPerWinSettings()

        myPerWinFormS = Nothing

    End Sub

    ''' <summary>
    ''' The period window note pad uses the same line format as the observation window one.
    ''' </summary>
    Private Sub OpenBelrenoLayout_OpenPerWinNotePadSettings()

        OpenObsWinLayout_OpenNotePadSettings()

    End Sub

    ''' <summary>
    ''' Creates the period analysis object for the method, attaches it to the current observation
    ''' window form and period window, and calls PrepareObservations. It is used only when no
    ''' pre-whitened data was stored.
    ''' </summary>
    Private Sub OpenBelrenoLayout_CreatePeriodInstance(ByVal Method As Base.PMethod)

        Select Case Method
            Case Base.PMethod.cLombAnalysis
                Dim LombScargle As New Period_LombScargle
                LombScargle.SetParentObsWinForm(mObsWin.ObsWinForm)
                LombScargle.ParentPerWin = mPerWin
                LombScargle.PrepareObservations()
            Case Base.PMethod.CLombGLSAnalysis
                Dim LombScargleGLS As New Period_LombScargleGLS
                LombScargleGLS.SetParentObsWinForm(mObsWin.ObsWinForm)
                LombScargleGLS.ParentPerWin = mPerWin
                LombScargleGLS.PrepareObservations()
            Case Base.PMethod.cBloomfieldAnalysis
                Dim Bloomfield As New Period_Bloomfield
                Bloomfield.SetParentObsWinForm(mObsWin.ObsWinForm)
                Bloomfield.ParentPerWin = mPerWin
                Bloomfield.PrepareObservations()
            Case Base.PMethod.cFourierDeemingAnalysis
                Dim Deeming As New Period_Deeming
                Deeming.SetParentObsWinForm(mObsWin.ObsWinForm)
                Deeming.ParentPerWin = mPerWin
                Deeming.PrepareObservations()
            Case Base.PMethod.cDCDFTAnalysis
                Dim DCDFT As New Period_DCDFT
                DCDFT.SetParentObsWinForm(mObsWin.ObsWinForm)
                DCDFT.ParentPerWin = mPerWin
                DCDFT.PrepareObservations()
            Case Base.PMethod.cCleanestAnalysis
                Dim CLEANest As New Period_CLEANest
                CLEANest.SetParentObsWinForm(mObsWin.ObsWinForm)
                CLEANest.ParentPerWin = mPerWin
                CLEANest.PrepareObservations()
            Case Base.PMethod.cFALCAnalysis
                Dim FALC As New Period_FALC
                FALC.SetParentObsWinForm(mObsWin.ObsWinForm)
                FALC.ParentPerWin = mPerWin
                FALC.PrepareObservations()
            Case Base.PMethod.cWWZAnalysis
                Dim WWZ As New Period_WWZ
                WWZ.SetParentObsWinForm(mObsWin.ObsWinForm)
                WWZ.ParentPerWin = mPerWin
                WWZ.PrepareObservations()
            Case Base.PMethod.cANOVAAnalysis
                Dim Anova As New Period_Anova
                Anova.SetParentObsWinForm(mObsWin.ObsWinForm)
                Anova.ParentPerWin = mPerWin
                Anova.PrepareObservations()
            Case Base.PMethod.cJurkewichAnalysis
                Dim Jurkewich As New Period_Jurkewich
                Jurkewich.SetParentObsWinForm(mObsWin.ObsWinForm)
                Jurkewich.ParentPerWin = mPerWin
                Jurkewich.PrepareObservations()
            Case Base.PMethod.cDworetskyAnalysis
                Dim Dworetsky As New Period_Dworetsky
                Dworetsky.SetParentObsWinForm(mObsWin.ObsWinForm)
                Dworetsky.ParentPerWin = mPerWin
                Dworetsky.PrepareObservations()
            Case Base.PMethod.cRensonAnalysis
                Dim Renson As New Period_Renson
                Renson.SetParentObsWinForm(mObsWin.ObsWinForm)
                Renson.ParentPerWin = mPerWin
                Renson.PrepareObservations()
            Case Base.PMethod.cPDMAnalysis
                Dim PDM As New Period_PDM
                PDM.SetParentObsWinForm(mObsWin.ObsWinForm)
                PDM.ParentPerWin = mPerWin
                PDM.PrepareObservations()
            Case Base.PMethod.cLaflerKinmanAnalysis
                Dim LaflerKinman As New Period_LaflerKinman
                LaflerKinman.SetParentObsWinForm(mObsWin.ObsWinForm)
                LaflerKinman.ParentPerWin = mPerWin
                LaflerKinman.PrepareObservations()
            Case Base.PMethod.cAoVAnalysis
                Dim AoV As New Period_AoV
                AoV.SetParentObsWinForm(mObsWin.ObsWinForm)
                AoV.ParentPerWin = mPerWin
                AoV.PrepareObservations()
            Case Base.PMethod.cEEBLSAnalysis
                Dim EEBLS As New Period_EEBLS
                EEBLS.SetParentObsWinForm(mObsWin.ObsWinForm)
                EEBLS.ParentPerWin = mPerWin
                EEBLS.PrepareObservations()
            Case Base.PMethod.cAoVTrAnalysis
                Dim AoVTransit As New Period_AoVTransit
                AoVTransit.SetParentObsWinForm(mObsWin.ObsWinForm)
                AoVTransit.ParentPerWin = mPerWin
                AoVTransit.PrepareObservations()
            Case Base.PMethod.cSpectralWindowAnalysis
                Dim SpectralWindow As New Period_SpectralWindow
                SpectralWindow.SetParentObsWinForm(mObsWin.ObsWinForm)
                SpectralWindow.ParentPerWin = mPerWin
                SpectralWindow.PrepareObservations()
        End Select

    End Sub

    ''' <summary>
    ''' Converts the staged frequencies and peak frequencies in place with
    ''' Base.Frequency_FromPeriodUnitConvertedValue. It passes the time-domain flag for the
    ''' frequency list but False for the peaks. The first loop is zero-based; the second is
    ''' one-based to skip the unused slot 0.
    ''' </summary>
    Private Sub OpenBelrenoLayout_FreqConversionInDaysOrHours()

        Dim nLng As Long

        For nLng = 0 To myPerWinFormS.NbrPeriods - 1
            myPerWinFormS.Frequencies(nLng) = Base.Frequency_FromPeriodUnitConvertedValue(myPerWinFormS.Frequencies(nLng), myPerWinFormS.TimeDomain, Not myPerWinFormS.CalcInHours)
        Next

        For nPeak As Integer = 1 To myPerWinFormS.PeakMatrix.Count - 1
            myPerWinFormS.PeakMatrix(nPeak).Freq = Base.Frequency_FromPeriodUnitConvertedValue(myPerWinFormS.PeakMatrix(nPeak).Freq, False, Not myPerWinFormS.CalcInHours)
        Next

    End Sub

    ''' <summary>
    ''' Derives the period window's X overshoot values from the stored visible limits. In the time
    ''' domain with hours, the value is divided by 24, so 48 becomes 2. In the frequency domain with
    ''' hours, 1 / (1 / x / 24) equals 24x, so 0.5 becomes 12. Otherwise the value is copied. A zero
    ''' limit in the hours frequency case yields 1 / Infinity, which is 0.
    ''' </summary>
    Private Sub OpenPerWin_XaxisMinandMaxOvershootvalues()
        If myPerWinFormS.TimeDomain Then
            If myPerWinFormS.CalcInHours Then
                mPerWin.XAxisMinOvershootValue = myPerWinFormS.XAxisMin / 24
                mPerWin.XAxisMaxOvershootValue = myPerWinFormS.XAxisMax / 24
            Else
                mPerWin.XAxisMinOvershootValue = myPerWinFormS.XAxisMin
                mPerWin.XAxisMaxOvershootValue = myPerWinFormS.XAxisMax
            End If
        Else
            If myPerWinFormS.CalcInHours Then
                mPerWin.XAxisMinOvershootValue = 1 / (1 / myPerWinFormS.XAxisMin / 24)
                mPerWin.XAxisMaxOvershootValue = 1 / (1 / myPerWinFormS.XAxisMax / 24)
            Else
                mPerWin.XAxisMinOvershootValue = myPerWinFormS.XAxisMin
                mPerWin.XAxisMaxOvershootValue = myPerWinFormS.XAxisMax
            End If
        End If
    End Sub

    ''' <summary>
    ''' Derives the zoom limits from the stored frequency range. In the time domain the range is
    ''' inverted into periods, so the ends swap: StartFreq 0.1 and EndFreq 2 give 0.5 to 10, or
    ''' 0.5/24 to 10/24 with hours. In the frequency domain with hours they are scaled by 24, so 0.1
    ''' to 2 becomes 2.4 to 48. A StartFreq of 0 in the time domain gives an infinite maximum.
    ''' </summary>
    Private Sub OpenPerWin_ZoomMinAndMaxValues()

        If myPerWinFormS.TimeDomain Then
            If myPerWinFormS.CalcInHours Then
                mPerWin.XAxisMinZoomValue = 1 / myPerWinFormS.EndFreq / 24
                mPerWin.XAxisMaxZoomValue = 1 / myPerWinFormS.StartFreq / 24
            Else
                mPerWin.XAxisMinZoomValue = 1 / myPerWinFormS.EndFreq
                mPerWin.XAxisMaxZoomValue = 1 / myPerWinFormS.StartFreq
            End If
        Else
            If myPerWinFormS.CalcInHours Then
                mPerWin.XAxisMinZoomValue = 1 / (1 / myPerWinFormS.StartFreq / 24)
                mPerWin.XAxisMaxZoomValue = 1 / (1 / myPerWinFormS.EndFreq / 24)
            Else
                mPerWin.XAxisMinZoomValue = myPerWinFormS.StartFreq
                mPerWin.XAxisMaxZoomValue = myPerWinFormS.EndFreq
            End If
        End If
    End Sub

    Private Function GetMethodfromInteger(ByVal i As Integer) As Base.PMethod
        ' CType does not check the value. An integer with no enum member passes through and
        ' matches no Case in OpenBelrenoLayout_CreatePeriodInstance.
        Return CType(i, Base.PMethod)
    End Function

    ''' <summary>
    ''' Builds the period window from myPerWinFormS. mObsWin.LoadLayoutOngoing is set before the
    ''' form is created and cleared at the end. Overshoot and zoom values come from the stored
    ''' limits before the frequencies are converted. The data arrays are then copied into mPerWin's
    ''' one-based arrays, and geometry, labels and the frequency cursor are applied before Show.
    ''' </summary>
    Private Sub OpenBelrenoLayout_OpenPerWinForm()
        Dim mPerWinForm As PerWindowForm


        mPerWin = mObsWin.PerWinCreateNew(False)
        mPerWin.PeriodAnalysisMethod = GetMethodfromInteger(myPerWinFormS.AnalMethod)
        mObsWin.LoadLayoutOngoing = True
        mPerWinForm = mObsWin.PerWindowFormCreateNew(mPerWin, False)
        mPerWinForm.ParentObsWin = mObsWin
        mPerWin.PerWinForm = mPerWinForm
        mPerWin.Is2DWWZPerWin = False
        mPerWin.CreationDateJD = Base.GetJulianDateNow

        OpenPerWin_XaxisMinandMaxOvershootvalues()
        OpenPerWin_ZoomMinAndMaxValues()

        mPerWin.ZoomMode = True

        mPerWin.UnitIsTime = myPerWinFormS.TimeDomain
        mPerWin.BaseIsDays = Not myPerWinFormS.CalcInHours

        ' Runs before the copies below so that mPerWin receives the converted values.
        OpenBelrenoLayout_FreqConversionInDaysOrHours()

        mPerWin.NbrFrequencies = myPerWinFormS.NbrPeriods
        If mPerWin.NbrFrequencies > 0 Then
            ' Default allocation, replaced when pre-whitened data is present.
            ReDim mPerWin.a(myPerWinFormS.NbrPeriods)
            If myPerWinFormS.PreWhitened Then
                ' Drops the spare slot: with 4 points Aarray has 5 entries, so a is sized 0 to 3
                ' and 4 entries are copied.
                ReDim mPerWin.a(myPerWinFormS.Aarray.Count - 2)
                Array.Copy(myPerWinFormS.Aarray, 0, mPerWin.a, 0, myPerWinFormS.Aarray.Count - 1)
            Else
                OpenBelrenoLayout_CreatePeriodInstance(mPerWin.PeriodAnalysisMethod)
            End If

            ReDim mPerWin.Frequencies(myPerWinFormS.NbrPeriods)
            ReDim mPerWin.Thetas(myPerWinFormS.NbrPeriods)
            ' Shifts from zero-based staging to one-based arrays: with 3 periods, source indices 0
            ' to 2 land at 1 to 3, and index 0 stays default.
            Array.Copy(myPerWinFormS.Frequencies, 0, mPerWin.Frequencies, 1, myPerWinFormS.NbrPeriods)
            Array.Copy(myPerWinFormS.Thetas, 0, mPerWin.Thetas, 1, myPerWinFormS.NbrPeriods)

            If mPerWin.PeriodAnalysisMethod = Base.PMethod.cFALCAnalysis Then
                ReDim mPerWin.FALC_U1(myPerWinFormS.NbrPeriods)
                ReDim mPerWin.FALC_U2(myPerWinFormS.NbrPeriods)
                Array.Copy(myPerWinFormS.FALC_U1, 0, mPerWin.FALC_U1, 1, myPerWinFormS.NbrPeriods)
                Array.Copy(myPerWinFormS.FALC_U2, 0, mPerWin.FALC_U2, 1, myPerWinFormS.NbrPeriods)
            End If
        End If

        ' PeakMatrix is already one-based, so it is copied without shifting. With 3 peaks the
        ' source has 4 slots and the destination 5, the last one left default.
        ReDim mPerWin.PeakMatrix(myPerWinFormS.PeakMatrix.Count)
        Array.Copy(myPerWinFormS.PeakMatrix, mPerWin.PeakMatrix, myPerWinFormS.PeakMatrix.Count)
        mPerWin.PeakMatrix_Refresh()

        mPerWin.YAxisMinOvershootValue = myPerWinFormS.YAxisMin
        mPerWin.YAxisMaxOvershootValue = myPerWinFormS.YAxisMax

        mPerWin.FAP1 = myPerWinFormS.FAP1
        mPerWin.FAP1error = myPerWinFormS.FAP1error
        mPerWin.FAP2 = myPerWinFormS.FAP2
        mPerWin.FAP2error = myPerWinFormS.FAP2error

        mPerWin.Nb = myPerWinFormS.Nb
        mPerWin.Nc = myPerWinFormS.Nc
        ' The transit counts start equal to Nb and Nc.
        mPerWin.TrNb = mPerWin.Nb
        mPerWin.TrNc = mPerWin.Nc
        mPerWin.Nh = myPerWinFormS.NumberHarmonics
        mPerWin.dm = myPerWinFormS.RensonDm
        mPerWin.UserDefinedEpochValue = myPerWinFormS.Epoch
        ' The stored epoch is marked user-defined, so it is the one used for the window.
        mPerWin.UserDefinedEpoch = True

        mPerWin.PeriodStartValue = myPerWinFormS.XAxisMin 'PeriodStart value is in days or hours depending on UnitsAreHours
        mPerWin.PeriodEndValue = myPerWinFormS.XAxisMax
        mPerWin.PeriodResolutionValue = myPerWinFormS.resolution
        mPerWin.RangeStart = myPerWinFormS.XAxisMin
        mPerWin.RangeEnd = myPerWinFormS.XAxisMax
        mPerWin.RangeSteps = myPerWinFormS.resolution

        mPerWinForm.StartPosition = FormStartPosition.Manual
        mPerWinForm.Left = ObsWin_ConvertTwipsToPixelsX(myPerWinFormS.GeomLeft)
        mPerWinForm.Top = ObsWin_ConvertTwipsToPixelsY(myPerWinFormS.GeomTop)
        mPerWinForm.Width = ObsWin_ConvertTwipsToPixelsX(myPerWinFormS.GeomWidth)
        mPerWinForm.Height = ObsWin_ConvertTwipsToPixelsY(myPerWinFormS.GeomHeight)
        mPerWinForm.WindowState = CType(myPerWinFormS.GeomWindowState, FormWindowState)


        mPerWinForm.XAxisTitleLabel.Visible = myPerWinFormS.XUnitLabelVisible
        mPerWinForm.XAxisTitleLabelPrefix = myPerWinFormS.XUnitLabel
        mPerWinForm.YAxisTitleLabel.Visible = myPerWinFormS.YUnitLabelVisible
        mPerWinForm.YAxisTitleLabelPrefix = myPerWinFormS.YUnitLabel

        mPerWinForm.TitleLabel.Visible = myPerWinFormS.ProjectLabelVisible
        mPerWinForm.TitleLabel.Text = myPerWinFormS.ProjectLabel

        mPerWinForm.IsPreWhitened = myPerWinFormS.PreWhitened

        mPerWinForm.Text = mPerWinForm.ProposePerWinCloneName(Base.GetPeriodMethodName(mPerWin.PeriodAnalysisMethod))


        mPerWinForm.MouseLabel.Visible = myPerWinFormS.MouseLabelVisible
        mPerWinForm.ToolStrip1.Visible = myPerWinFormS.ToolbarVisible

        mPerWinForm.FrequencyIndicatorColor = myPerWinFormS.FrequencyCursorLineColor
        mPerWinForm.FrequencyIndicatorLineWidth = CShort(myPerWinFormS.FrequencyCursorLineWidth)
        ' Unchecked cast onto the chart library's ChartDashStyle values, so the file must hold a
        ' value of that enum.
        mPerWinForm.FrequencyIndicatorLineStyle = CType(myPerWinFormS.FrequencyCursorLineStyle, ChartDashStyle)
        mPerWinForm.FrequencyIndicatorVisible = myPerWinFormS.PhaseWinCoupledToFreqCursor

        mPerWinForm.Show()

        If mPerWinForm.StickyNoteFormVisible Then

            mPerWinForm.StickyNoteForm = New StickyNote
            mPerWinForm.StickyNoteForm.ShowForm(mPerWinForm)
            mPerWinForm.StickyNoteForm.Show()

        End If


        mObsWin.LoadLayoutOngoing = False

    End Sub

    ''' <summary>
    ''' The phase window count follows the period window block; each phase window is built with
    ''' mPerWin as its parent.
    ''' </summary>
    Private Sub OpenBelrenoLayout_OpenPhaseWinSection()

        NbrPhaseWins = CInt(LayoutFile.ReadLine)
        For nIntd As Integer = 0 To NbrPhaseWins - 1
            OpenBelrenoLayout_OpenPhaseWinForm()
        Next

    End Sub

    ''' <summary>
    ''' Reads every line of one phase window before building it. A failure inside
    ''' OpenPhaseWinLayout_OpenPhaseWin, whose errors are swallowed, therefore leaves the reader
    ''' correctly placed for the next section.
    ''' </summary>
    Private Sub OpenBelrenoLayout_OpenPhaseWinForm()

        Base.set_wait_cursor(True)

        OpenPhaseWinLayout_OpenSettings()
        OpenPhaseWinLayout_OpenGeometry()
        OpenPhaseWinLayout_OpenLabels()
        OpenPhaseWinLayout_OpenNotePadSettings()
        LayoutFile.ReadLine()
        OpenPhaseWinLayout_OpenPhaseWin()
        PhaseWinLayout_OpenPhaseWinStickyNoteSection()
        OpenPhaseWinLayout_ClearSettings()

    End Sub

    ''' <summary>
    ''' Two skipped lines, then the phase frequency, the epoch and the EEBLS fit flag.
    ''' </summary>
    Private Sub OpenPhaseWinLayout_OpenSettings()

        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        myPhaseWinFormS.FreqVal = CDbl(LayoutFile.ReadLine)
        myPhaseWinFormS.TheEpoch = CDbl(LayoutFile.ReadLine)
        myPhaseWinFormS.EEBLS_FitsVisible = CBool(CInt(LayoutFile.ReadLine))

    End Sub

    Private Sub OpenPhaseWinLayout_OpenGeometry()

        myPhaseWinFormS.GeomLeft = CInt(LayoutFile.ReadLine)
        myPhaseWinFormS.GeomTop = CInt(LayoutFile.ReadLine)
        myPhaseWinFormS.GeomWidth = CInt(LayoutFile.ReadLine)
        myPhaseWinFormS.GeomHeight = CInt(LayoutFile.ReadLine)
        myPhaseWinFormS.GeomWindowState = CInt(LayoutFile.ReadLine)
        myPhaseWinFormS.XAxisMinOrig = CDbl(LayoutFile.ReadLine)
        myPhaseWinFormS.XAxisMaxOrig = CDbl(LayoutFile.ReadLine)
        myPhaseWinFormS.YAxisMinOrig = CDbl(LayoutFile.ReadLine)
        myPhaseWinFormS.YAxisMaxOrig = CDbl(LayoutFile.ReadLine)

    End Sub

    ''' <summary>
    ''' Labels and styles block for the phase window. Grid lengths are read as Double and then
    ''' rounded to Integer with CInt, so 2.5 becomes 2 under banker's rounding.
    ''' </summary>
    Private Sub OpenPhaseWinLayout_OpenLabels()

        LayoutFile.ReadLine()
        myPhaseWinFormS.XUnitLabel = LayoutFile.ReadLine
        myPhaseWinFormS.YUnitLabel = LayoutFile.ReadLine
        myPhaseWinFormS.XUnitLabelVisible = CBool(CInt(LayoutFile.ReadLine))
        myPhaseWinFormS.YUnitLabelVisible = CBool(CInt(LayoutFile.ReadLine))
        myPhaseWinFormS.ProjectLabelVisible = CBool(CInt(LayoutFile.ReadLine))
        LayoutFile.ReadLine()
        myPhaseWinFormS.LineWidth = CInt(LayoutFile.ReadLine)
        myPhaseWinFormS.LineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myPhaseWinFormS.LineStyle = CInt(LayoutFile.ReadLine)
        myPhaseWinFormS.XGridLength = CInt(CDbl(LayoutFile.ReadLine))
        myPhaseWinFormS.YGridLength = CInt(CDbl(LayoutFile.ReadLine))
        LayoutFile.ReadLine()
        myPhaseWinFormS.MouseLabelVisible = CBool(CInt(LayoutFile.ReadLine))
        myPhaseWinFormS.WindowStyle = CInt(LayoutFile.ReadLine)
        myPhaseWinFormS.MarginCursorLineWidth = CInt(LayoutFile.ReadLine)
        myPhaseWinFormS.MarginCursorLineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myPhaseWinFormS.MarginCursorLineStyle = CInt(LayoutFile.ReadLine)
        myPhaseWinFormS.ExtremumLineWidth = CInt(LayoutFile.ReadLine)
        myPhaseWinFormS.ExtremumLineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myPhaseWinFormS.ExtremumLineStyle = CInt(LayoutFile.ReadLine)

        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()

        LayoutFile.ReadLine()
        LayoutFile.ReadLine()
        LayoutFile.ReadLine()

        myPhaseWinFormS.CurveLineWidth = CInt(LayoutFile.ReadLine)

        myPhaseWinFormS.XAxisMin = CDbl(LayoutFile.ReadLine)
        myPhaseWinFormS.XAxisMax = CDbl(LayoutFile.ReadLine)
        myPhaseWinFormS.YAxisMin = CDbl(LayoutFile.ReadLine)
        myPhaseWinFormS.YAxisMax = CDbl(LayoutFile.ReadLine)


        myPhaseWinFormS.MeanCurveLineColor = ColorTranslator.FromWin32(CInt(LayoutFile.ReadLine))
        myPhaseWinFormS.MeanCurveLineStyle = CInt(LayoutFile.ReadLine)
        myPhaseWinFormS.MeanCurveLineWidth = CInt(LayoutFile.ReadLine)

        myPhaseWinFormS.DoubleSidedView = CBool(CInt(LayoutFile.ReadLine))
        myPhaseWinFormS.PhaseDotsBlack = CBool(CInt(LayoutFile.ReadLine))

        myPhaseWinFormS.ProjectLabel = LayoutFile.ReadLine

        LayoutFile.ReadLine()

        myPhaseWinFormS.ToolbarVisible = CBool(CInt(LayoutFile.ReadLine))

        LayoutFile.ReadLine()

    End Sub

    Private Sub OpenPhaseWinLayout_OpenNotePadSettings()

        OpenObsWinLayout_OpenNotePadSettings()

    End Sub

    ''' <summary>
    ''' Builds a phase window under the current period window. The period form's frequency indicator
    ''' is set to the stored frequency first. The phase form is then created on the parent
    ''' observation window, initialised with the period form and window, linked both ways, shown,
    ''' and then placed and sized. Any exception is caught and ignored, so a failing phase window
    ''' does not end the load.
    ''' </summary>
    Private Sub OpenPhaseWinLayout_OpenPhaseWin()
        Dim mPerWinForm As PerWindowForm
        Dim ParentObsWindow As ObsWindow
        Dim mPhaseWinForm As PhaseWindowForm


        Try

            mPerWinForm = mPerWin.PerWinForm
            ParentObsWindow = mPerWinForm.ParentObsWin

            mPerWinForm.FrequencyIndicatorFreq = myPhaseWinFormS.FreqVal

            mPhaseWin = ParentObsWindow.PhaseWinCreateNew(False)
            mPhaseWin.CreationDateJD = Base.GetJulianDateNow

            mPhaseWinForm = ParentObsWindow.PhaseWindowFormCreateNew(mPhaseWin, False)

            mPhaseWinForm.InitAfterLoading(mPerWinForm, mPhaseWin)

            mPerWinForm.PhaseWinForm = mPhaseWinForm

            mPhaseWin.PhaseWinForm = mPhaseWinForm

            mPhaseWinForm.ParentPerWin = mPerWin

            mPhaseWinForm.StartPosition = FormStartPosition.Manual
            mPhaseWinForm.Show()

            ' Geometry is applied after Show, so these values are the final placement of the form.
            mPhaseWinForm.Left = ObsWin_ConvertTwipsToPixelsX(myPhaseWinFormS.GeomLeft)
            mPhaseWinForm.Top = ObsWin_ConvertTwipsToPixelsY(myPhaseWinFormS.GeomTop)
            mPhaseWinForm.Width = ObsWin_ConvertTwipsToPixelsX(myPhaseWinFormS.GeomWidth)
            mPhaseWinForm.Height = ObsWin_ConvertTwipsToPixelsY(myPhaseWinFormS.GeomHeight)
            mPhaseWinForm.WindowState = CType(myPhaseWinFormS.GeomWindowState, FormWindowState)


            mPhaseWinForm.TitleLabel.Visible = myPhaseWinFormS.ProjectLabelVisible
            mPhaseWinForm.DoublePhaseView = myPhaseWinFormS.DoubleSidedView
            mPhaseWinForm.ToolStrip1.Visible = myPhaseWinFormS.ToolbarVisible

            mPhaseWinForm.RefreshPhaseWindowForm()


            mPhaseWinForm.ResizeAndRecreateEverything(False)
            mPerWin.LoadLayoutOngoing = True

            If mPhaseWinForm.StickyNoteFormVisible Then

                mPhaseWinForm.StickyNoteForm = New StickyNote
                mPhaseWinForm.StickyNoteForm.ShowForm(mPhaseWinForm)
                mPhaseWinForm.StickyNoteForm.Show()

            End If

            mPerWin.LoadLayoutOngoing = False
            ' Also clears the observation window flag set in OpenBelrenoLayout_OpenPerWinForm.
            mObsWin.LoadLayoutOngoing = False


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Resets the staged phase record before the next phase window.
    ''' </summary>
    Private Sub OpenPhaseWinLayout_ClearSettings()

        myPhaseWinFormS = Nothing

    End Sub

    ''' <summary>
    ''' Converts twips to pixels at the screen DPI: 1440 twips per inch divided by the DPI gives
    ''' twips per pixel. At 96 DPI that is 15, so 3000 twips give 200 pixels; at 144 DPI it is 10,
    ''' and the same value gives 300. CInt rounds halves to even.
    ''' </summary>
    Private Function ObsWin_ConvertTwipsToPixelsX(ByVal Twips As Integer) As Integer
        Return CInt(Twips / (1440 / Graphics.FromHwnd(IntPtr.Zero).DpiX))
    End Function

    ''' <summary>
    ''' Same conversion using the vertical DPI.
    ''' </summary>
    Private Function ObsWin_ConvertTwipsToPixelsY(ByVal Twips As Integer) As Integer
        Return CInt(Twips / (1440 / Graphics.FromHwnd(IntPtr.Zero).DpiY))
    End Function

End Module
