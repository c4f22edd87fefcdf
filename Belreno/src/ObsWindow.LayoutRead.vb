' Restores an observation window from a saved layout file. ReadAndSetWin_Layout reads the window's
' own properties through Belreno.LayoutFileReader: geometry, colours, fonts, zoom and axis values,
' light-curve source flags and cursor lines. It then passes the window key read from the file to
' section readers for ObsSets, polynomial fits and their extrema, the sticky note and per-window
' settings. Order matters: the AAVSO band selection in PendingAAVSOBandsLayout is applied only
' once ObsSets exist, and sticky note content is read after ReadObs_Layout. Option Compare Text
' makes every string comparison here case-insensitive, including key checks.
Option Compare Text
Imports System.IO

Partial Public Class ObsWindow
    ''' <summary>
    ''' Band selection consumed once by ReadAndSetWin_Layout after the ObsSets are read, then reset
    ''' to Nothing; an empty or Nothing value means no selection is applied, since VB compares
    ''' Nothing as equal to "".
    ''' </summary>
    Private PendingAAVSOBandsLayout As String

    Public Sub ReadAndSetWin_Layout()
        ' A failed read or conversion, for example CType of an empty string to Integer, skips only
        ' that statement, so the target keeps its previous value and loading continues with the
        ' next property.
        On Error Resume Next
        'Read from the file the ObsWin layout definitions and set the layout accordingly.
        'Calls much of the layout setting functions directly here, without calling subroutines.

        set_wait_cursor(True)
        ' The flag stays True for the whole load except around the redraw below, and is lowered
        ' again only at the end.
        LoadLayoutOngoing = True
        ' This key names every later section read for this window, for example key 3 gives
        ' ObsSetsString & "3" and PolyFitsString & "3".
        Dim RefObsWindowKey As Integer = CType(Belreno.LayoutFileReader.ReadProperty(TypeString), Integer)
        CreationDateJD = CType(Belreno.LayoutFileReader.ReadProperty(WinCreationDateJDString), Double)
        ' A stored creation date of 0 is replaced by the current Julian date.
        If CreationDateJD = 0 Then CreationDateJD = GetJulianDateNow()
        ParentObsWinCreationDateJD = CType(Belreno.LayoutFileReader.ReadProperty(ParentWinCreationDateJDString), Double)

        ResidualsPolynomialDegree = CType(Belreno.LayoutFileReader.ReadProperty(ResidualsPolynomialDegreeString), Integer)
        ObsWinForm.Top = LimitNumber(0, CType(Belreno.LayoutFileReader.ReadProperty(WinLocationYString), Integer))
        ObsWinForm.ObsWinFormLeft = LimitNumber(0, CType(Belreno.LayoutFileReader.ReadProperty(WinLocationXString), Integer))
        Dim MaxWidth_ = CType(Belreno.LayoutFileReader.ReadProperty(WinWidthString), Integer)
        Dim MaxHeight_ = CType(Belreno.LayoutFileReader.ReadProperty(WinHightString), Integer)
        ObsWinForm.Size = New Size(LimitFormWidth(MaxWidth_), LimitFormHeight(MaxHeight_))
        ' The flag is dropped just for this redraw, which runs after the size is set and before
        ' window state, colours and fonts are applied, then raised again.
        LoadLayoutOngoing = False
        ObsWinForm.ReDrawAllGraphics(ObsWinForm.ObsWinFormLeft)
        LoadLayoutOngoing = True
        ' The stored integer is cast to the FormWindowState enum, where 0 is Normal, 1 Minimized
        ' and 2 Maximized.
        ObsWinForm.WindowState = CType(Belreno.LayoutFileReader.ReadProperty(WinStateString), FormWindowState)
        ObsWinForm.BackColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(WinBackColorString))
        ' The chart background always follows the form's background colour.
        ObsWinForm.Chart1.BackColor = ObsWinForm.BackColor
        ObsWinForm.TitleLabel.Text = CType(Belreno.LayoutFileReader.ReadProperty(WinTitleLabelTextString), String)
        ObsWinForm.TitleLabel.Visible = CType(Belreno.LayoutFileReader.ReadProperty(WinTitleLabelVisibleString), Boolean)
        ObsWinForm.TitleLabel.Font = Base.SetFont(CType(Belreno.LayoutFileReader.ReadProperty(WinTitleLabelFontString), String))
        ObsWinForm.TitleLabel.ForeColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(WinTitleLabelForeColorString))
        ObsWinForm.XAxisTitleLabelPrefix = CType(Belreno.LayoutFileReader.ReadProperty(WinXAxisTitleLabelPrefixString), String)
        ObsWinForm.XAxisTitleLabel.Font = Base.SetFont(CType(Belreno.LayoutFileReader.ReadProperty(WinXAxisTitleLabelFontString), String))
        ObsWinForm.XAxisTitleLabel.ForeColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(WinXAxisTitleLabelForeColorString))
        ObsWinForm.YAxisTitleLabelPrefix = CType(Belreno.LayoutFileReader.ReadProperty(WinYAxisTitleLabelPrefixString), String)
        ObsWinForm.YAxisTitleLabel.Font = Base.SetFont(CType(Belreno.LayoutFileReader.ReadProperty(WinYAxisTitleLabelFontString), String))
        ObsWinForm.YAxisTitleLabel.ForeColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(WinYAxisTitleLabelForeColorString))
        ObsWinForm.MouseLabel.Font = Base.SetFont(CType(Belreno.LayoutFileReader.ReadProperty(WinMouseLabelFontString), String))
        ObsWinForm.MouseLabelDefaultColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(WinMouseLabelForeColorString))
        ' ZoomMode and ReverseYAxis are converted with CType to Boolean, while the neighbouring
        ' flags go through StrToBool, so the two groups accept their stored text through different
        ' conversions.
        ZoomMode = CType(Belreno.LayoutFileReader.ReadProperty(WinZoomModeString), Boolean)
        ObsWinForm.HideInactiveData = Base.StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinHideInactiveDataString), String))
        ObsWinForm.HideObsInfoCallOut = Base.StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinHideObsInfoCallOutString), String))
        ObsWinForm.ToolStrip1.Visible = Base.StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinShowObsWinOptionsVisibleString), String))
        ObsWinForm.ReverseYAxis = CType(Belreno.LayoutFileReader.ReadProperty(WinReverseYAxisString), Boolean)
        XAxisMinOvershootValue = CType(Belreno.LayoutFileReader.ReadProperty(WinXAxisMinOvershootValueString), Double)
        XAxisMaxOvershootValue = CType(Belreno.LayoutFileReader.ReadProperty(WinXAxisMaxOvershootValueString), Double)
        YAxisMinOvershootValue = CType(Belreno.LayoutFileReader.ReadProperty(WinYAxisMinOvershootValueString), Double)
        YAxisMaxOvershootValue = CType(Belreno.LayoutFileReader.ReadProperty(WinYAxisMaxOvershootValueString), Double)
        XAxisMinZoomValue = CType(Belreno.LayoutFileReader.ReadProperty(WinXAxisMinZoomValueString), Double)
        XAxisMaxZoomValue = CType(Belreno.LayoutFileReader.ReadProperty(WinXAxisMaxZoomValueString), Double)
        YAxisMinZoomValue = CType(Belreno.LayoutFileReader.ReadProperty(WinYAxisMinZoomValueString), Double)
        YAxisMaxZoomValue = CType(Belreno.LayoutFileReader.ReadProperty(WinYAxisMaxZoomValueString), Double)
        GrayScaleObs = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinGrayScaleObsString), String))
        ObsWinForm.ScrollButtonsVisible = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinScrollButtonsVisibleString), String))
        IsAAVSOLightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinIsAAVSOLightCurveString), String))
        IsASASSNLightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinIsASASSNLightCurveString), String))
        IsAIP4Win2LightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinIsAIP4Win2LightCurveString), String))
        IsAAVSOeffLightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinIsAAVSOeffLightCurveString), String))
        IsLPReportFileLightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinIsLPReportFileLightCurveString), String))
        IsDASCHLightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinIsDASCHLightCurveString), String))
        IsGaiaAlertsLightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinIsGaiaAlertsLightCurveString), String))
        DASCH_AFLAGS_Filter = CType(Belreno.LayoutFileReader.ReadProperty(WinDASCHLCFilters_AFLAGSString), String)
        DASCH_QFLAGS_Filter = CType(Belreno.LayoutFileReader.ReadProperty(WinDASCHLCFilters_QFLAGSString), String)

        ' Runs after the light-curve source flags and DASCH filters above are set, and before the
        ' cursor and line style settings below.
        ReadObs_Layout()

        ObsWinForm.LeftMarginCursorVisible = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinLeftMarginCursorVisibleString), String))
        ObsWinForm.RightMarginCursorVisible = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinRightMarginCursorVisibleString), String))
        ObsWinForm.LeftMarginCursorJD = CType(Belreno.LayoutFileReader.ReadProperty(WinLeftMarginCursorJDString), Double)
        ObsWinForm.RightMarginCursorJD = CType(Belreno.LayoutFileReader.ReadProperty(WinRightMarginCursorJDString), Double)
        ' The toolbar buttons mirror the visibility flags just read, so these lines must come
        ' after those two assignments.
        ObsWinForm.LeftMarginCursorToolStripButton.Checked = ObsWinForm.LeftMarginCursorVisible
        ObsWinForm.RightMarginCursorToolStripButton.Checked = ObsWinForm.RightMarginCursorVisible
        ObsWinForm.ExtremumCursorVisible = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(WinExtremumCursorVisibleString), String))
        ObsWinForm.ExtremumCursorJD = CType(Belreno.LayoutFileReader.ReadProperty(WinExtremumCursorJDString), Double)
        ObsWinForm.ExtremumCursorJDErr = CType(Belreno.LayoutFileReader.ReadProperty(WinExtremumCursorJDErrString), Double)
        ' Color.FromName gives a colour with all ARGB components zero for a name it does not know,
        ' unlike StrToColor used for the background colours above.
        ObsWinForm.GridColor = Color.FromName(CStr(Belreno.LayoutFileReader.ReadProperty(WinGridLineColorString)))
        ObsWinForm.GridLengthXAxis = CType(Belreno.LayoutFileReader.ReadProperty(WinGridLineLenXAxisString), Integer)
        ObsWinForm.GridLengthYAxis = CType(Belreno.LayoutFileReader.ReadProperty(WinGridLineLenYAxisString), Integer)
        ' The value goes through Integer and then Int16, so a stored width outside the Int16 range
        ' overflows, and Resume Next leaves the previous width in place.
        ObsWinForm.GridLineWidth = CType(CType(Belreno.LayoutFileReader.ReadProperty(WinGridLineWidthString), Integer), Int16)
        ObsWinForm.GridLineStyle = IntToDashStyle(CType(Belreno.LayoutFileReader.ReadProperty(WinGridLineStyleString), Integer))
        ObsWinForm.MarginCursorColor = Color.FromName(CStr(Belreno.LayoutFileReader.ReadProperty(WinMarginCursorLineColorString)))
        ObsWinForm.MarginCursorLineWidth = CType(CType(Belreno.LayoutFileReader.ReadProperty(WinMarginCursorLineWidthString), Integer), Int16)
        ObsWinForm.MarginCursorLineStyle = IntToDashStyle(CType(Belreno.LayoutFileReader.ReadProperty(WinMarginCursorLineStyleString), Integer))
        ObsWinForm.ExtremumColor = Color.FromName(CStr(Belreno.LayoutFileReader.ReadProperty(WinExtremumLineColorString)))
        ObsWinForm.ExtremumLineWidth = CType(CType(Belreno.LayoutFileReader.ReadProperty(WinExtremumLineWidthString), Integer), Int16)
        ObsWinForm.ExtremumLineStyle = IntToDashStyle(CType(Belreno.LayoutFileReader.ReadProperty(WinExtremumLineStyleString), Integer))
        ObsWinForm.TrendlineColor = Color.FromName(CStr(Belreno.LayoutFileReader.ReadProperty(WinTrendlineColorString)))
        ObsWinForm.TrendlineLineWidth = CType(CType(Belreno.LayoutFileReader.ReadProperty(WinTrendlineWidthString), Integer), Int16)
        ObsWinForm.TrendlineLineStyle = IntToDashStyle(CType(Belreno.LayoutFileReader.ReadProperty(WinTrendlineStyleString), Integer))
        ObsWinForm.ModelFunctionColor = Color.FromName(CType(Belreno.LayoutFileReader.ReadProperty(WinModelFunctionColorString), String))
        ' Model function and residual widths are kept as Integer, without the Int16 step used for
        ' the other line widths.
        ObsWinForm.ModelFunctionLineWidth = CType(Belreno.LayoutFileReader.ReadProperty(WinModelFunctionWidthString), Integer)
        ObsWinForm.ModelFunctionLineStyle = IntToDashStyle(CType(Belreno.LayoutFileReader.ReadProperty(WinModelFunctionStyleString), Integer))
        ObsWinForm.ResidualsColor = Color.FromName(CType(Belreno.LayoutFileReader.ReadProperty(WinResidualsColorString), String))
        ObsWinForm.ResidualsLineWidth = CType(Belreno.LayoutFileReader.ReadProperty(WinResidualsWidthString), Integer)
        ' Source-specific and LOWESS settings are read after the common line settings.
        LoadLayoutASASSNSpecific()

        LoadLayoutLowessFitSpecific()
        ' This key is used later both to find the sticky note file in the archive and to name its
        ' position section.
        ObsWinForm.StickyNoteKey = Belreno.LayoutFileReader.ReadProperty(WinStickyNoteKeyString)

        ' Each step below calls set_wait_cursor(False) in its Catch. The flag is set back
        ' to True before every step, so a failing step does not leave the later ones running with
        ' it off.
        set_wait_cursor(True)
        ' ObsSets must exist before the AAVSO band selection below can be applied to them.
        ReadObsSet_Layout(RefObsWindowKey)

        set_wait_cursor(True)
        ' This is applied only after the ObsSets are read. Clearing PendingAAVSOBandsLayout stops the same band
        ' selection being applied on a later load.
        If PendingAAVSOBandsLayout <> "" Then
            ' The stored text is converted into a list of booleans that IncludeAAVSOobs receives
            ' as the band selection.
            Dim lb = convstringtobooleanlist(PendingAAVSOBandsLayout)
            ObsWinForm.AAVSOBandsForm.IncludeAAVSOobs(lb)
            PendingAAVSOBandsLayout = Nothing
        End If

        set_wait_cursor(True)
        ' Polynomial fits and extrema are read only after the ObsSets and band selection are in
        ' place.
        ReadPfs_Layout(RefObsWindowKey)

        set_wait_cursor(True)
        ' With an empty key this call returns immediately and the note keeps its current content.
        ReadStickyNoteContent(ObsWinForm.StickyNoteKey)

        set_wait_cursor(True)
        LoadLayoutPerWindows(RefObsWindowKey)

        set_wait_cursor(True)

        ' Because of Resume Next, and because each step above catches its own errors, this line is
        ' reached even when reads fail.
        LoadLayoutOngoing = False
    End Sub

    ''' <summary>
    ''' Reads the ObsSet count from section ObsSetsString &amp; window_key, then builds each ObsSet
    ''' from its own layout, adds it, and resolves its key against the ObsSets already present. A
    ''' failure stops the loop, but sets added before it remain.
    ''' </summary>
    Private Sub ReadObsSet_Layout(ByVal window_key As Integer)
        'Reads from the disk file the ObsSets in the layout.
        'Called from: ReadAndSetWin_Layout
        Try
            set_wait_cursor(True)

            'Section ObsSet layout
            Belreno.LayoutFileReader.MoveToSection(ObsSetsString & CStr(window_key))
            ' An empty value means no ObsSets are read for this window.
            Dim NbrObsSets = Belreno.LayoutFileReader.ReadProperty("NbrObsSets")
            If NbrObsSets <> "" Then
                Dim NbrObsSets_ = CType(NbrObsSets, Integer)
                ' Layout indices are 1-based, so a count of "3" reads sets 1, 2 and 3, and a count
                ' of 0 reads none.
                For i As Short = 0 To NbrObsSets_ - 1
                    set_wait_cursor(True)
                    Dim NewObsSet As New ObsSet
                    NewObsSet.ReadAndSetObsSetLayout(CType(i + 1, Short), window_key)
                    ' The key read from the layout is saved here because ObsSetAdd runs before the
                    ' key check.
                    Dim NewObsSetLayoutKey = NewObsSet.Key
                    ObsSetAdd(NewObsSet)
                    ' The check runs against ObsSets as they stand after the add. If no set has
                    ' the saved key, it is written back. Otherwise the set keeps the key it holds
                    ' after ObsSetAdd, and each observation is pointed at that key.
                    If CheckObsSetKeyIsValid(NewObsSetLayoutKey) Then
                        NewObsSet.Key = NewObsSetLayoutKey
                    Else 'Reassign the key to the observations of the ObsSet
                        If Not IsNothing(NewObsSet.obs) Then
                            With NewObsSet
                                ' With an empty observation list Last is -1 and the loop does not
                                ' run.
                                Dim Last = .obs.LongCount - 1
                                For j As Long = 0 To Last
                                    .obs(j).ObsSetKey = .Key
                                Next
                            End With
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            set_wait_cursor(False)
            ' The False argument differs from the True used when polynomial fits fail.
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when no ObsSet in ObsSets has the given key, and also when ObsSets is empty.
    ''' Under Option Compare Text "A1" and "a1" count as a conflict.
    ''' </summary>
    Private Function CheckObsSetKeyIsValid(ByVal ObsKey As String) As Boolean
        'Check that the key does NOT conflict with an existing ObsSet Key.
        'Called from: ReadObsSet_Layout
        For Each Obs In ObsSets
            If Obs.Key = ObsKey Then Return False
        Next
        Return True
    End Function


    ''' <summary>
    ''' Reads the fit count from section PolyFitsString &amp; window_key, then reads each fit and
    ''' each extremum from its own numbered section and appends them to PolyFits and PolyFitsExtrema
    ''' in file order. If a count cannot be converted, the Catch ends the read, and items added
    ''' before that remain.
    ''' </summary>
    Private Sub ReadPfs_Layout(ByVal window_key As Integer)
        'Reads from the disk file the Polynomial Fit Information in the layout.
        'Called from: ReadAndSetWin_Layout
        'Calls: ReadPf_Layout
        Try
            set_wait_cursor(True)
            'Section CalcFit Info 
            Belreno.LayoutFileReader.MoveToSection(PolyFitsString & CStr(window_key))
            Dim NbrCoefficients_ = CType(Belreno.LayoutFileReader.ReadProperty(NbrPolyFitsString), Integer)
            Dim polyfit_key As Short
            Dim NewPolyFit As PolyFit
            ' Each fit reads its own section, numbered from 1 and suffixed by the window key, so
            ' fit 0 of window 2 reads PolyFitString & "1_2".
            For polyfit_key = 0 To NbrCoefficients_ - 1
                NewPolyFit = New PolyFit
                ReadPf_Layout(NewPolyFit, polyfit_key, window_key)
                PolyFits.Add(NewPolyFit)
            Next
            ' The extrema count is read after the fit loop, which has moved the reader to the fit
            ' sections.
            Dim NbrExtrema_ = CType(Belreno.LayoutFileReader.ReadProperty(NbrPolyFitsExtremaString), Integer)
            For ExtrKey As Short = 0 To NbrExtrema_ - 1
                Dim ExtrPf As New PolyFitExtremum
                ReadPfExtr_Layout(ExtrPf, ExtrKey, window_key)
                PolyFitsExtrema.Add(ExtrPf)
            Next
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Fills one PolyFit from its section. Resume Next lets any missing property leave that field
    ''' at the value it had on entry.
    ''' </summary>
    Private Sub ReadPf_Layout(ByRef pf As PolyFit, ByVal PolFitKey As Integer, ByVal window_key As Integer)
        'Read the PolyFit Information.
        'Called from: ReadPfs_Layout
        On Error Resume Next
        Belreno.LayoutFileReader.MoveToSection(PolyFitString & CStr(PolFitKey + 1) & "_" & CStr(window_key))
        pf.Key = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitKeyString), String)
        Dim CoefLength = CType(Belreno.LayoutFileReader.ReadProperty(NbrCoeffString), Integer)
        ' Coefficients are parsed only for a positive count, so with 0 pf.Coef keeps its value on
        ' entry.
        If CoefLength > 0 Then
            Dim CoefStr As String = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitCoefString), String)
            pf.Coef = Base.GetCoefficientsFromString(CoefStr)
        End If
        pf.JD0 = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitJD0String), Double)
        ' The active range bounds are read under literal property names rather than named
        ' constants.
        pf.JDActiveMin = CType(Belreno.LayoutFileReader.ReadProperty("JDActiveMin"), Double)
        pf.JDActiveMax = CType(Belreno.LayoutFileReader.ReadProperty("JDActiveMax"), Double)
        pf.CurveSize = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitCurveSizeString), Integer)
        pf.CurveColorName = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitCurveColorNameString), String)
        pf.IsVisible = StrToBool(Belreno.LayoutFileReader.ReadProperty(PolyFitIsVisibleString))
        pf.HasExtremum = StrToBool(Belreno.LayoutFileReader.ReadProperty(PolyfitHasExtremumString))
        pf.NbrDataPoints = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitNbrDataPointsString), Int16)
    End Sub
    ''' <summary>
    ''' Fills one PolyFitExtremum from section PolyFitExtremumString &amp; (ExtrKey + 1) &amp; "_"
    ''' &amp; window_key, for example extremum 0 of window 2 uses "1_2". Resume Next lets missing
    ''' properties leave their fields unchanged.
    ''' </summary>
    Private Sub ReadPfExtr_Layout(ByRef e As PolyFitExtremum, ByVal ExtrKey As Integer, ByVal window_key As Integer)
        'Read the Extremum Information.
        On Error Resume Next
        'Section PolyFit Extremum point 
        Belreno.LayoutFileReader.MoveToSection(PolyFitExtremumString & CStr(ExtrKey + 1) & "_" & CStr(window_key))
        ' Links the extremum to the fit whose Key was read in ReadPf_Layout.
        e.ParentPolyFitKey = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitExtremumParentPolyFitKeyString), String)
        e.ExtType = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitExtremumExtTypeString), String)
        e.ExtX = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitExtremumExtXString), Double)
        e.ExtXError = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitExtremumExtXErrorString), Double)
        e.ExtY = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitExtremumExtYString), Double)
        e.CurveSize = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitExtremumCurveSizeString), Integer)
        e.CurveColorName = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitExtremumCurveColorNameString), String)
        e.IsVisible = StrToBool(Belreno.LayoutFileReader.ReadProperty(PolyfitExtremumIsVisibleString))
        e.NbrDataPoints = CType(Belreno.LayoutFileReader.ReadProperty(PolyFitExtremumNbrDataPointsString), Int16)
    End Sub
    ''' <summary>
    ''' Extracts the note file named by the key from the zip archive next to the layout file, loads
    ''' it into the rich text box, deletes the extracted copy, then reads the note's position, size
    ''' and colours. Any exception ends the read and turns the wait cursor off without logging.
    ''' </summary>
    Private Sub ReadStickyNoteContent(ByVal StickyNoteKey As String)
        'Reads the sticky note file from the layout archive and loads its content.
        'Added to be called after the Observation Information layout reading to make sure the Sticky Note content is not overwritten.
        Try
            If StickyNoteKey = "" Then Exit Sub
            set_wait_cursor(True)
            ' The file name is the key followed by StickyNoteExt.
            Dim SNltFileName As String = StickyNoteKey & StickyNoteExt
            Dim StickyNoteKeysLayout = New aZipArchive
            StickyNoteKeysLayout.LoadZipArchive(GetZipFilePath(Belreno.LayoutFileReader.XMLFile))
            Dim fpath As String = Path.GetFullPath(Path.GetDirectoryName(Belreno.LayoutFileReader.XMLFile))
            ' The trailing separator makes the prefix test below match only paths inside the
            ' layout folder itself, not a sibling folder whose name starts with the same text.
            If Not fpath.EndsWith(Path.DirectorySeparatorChar.ToString, StringComparison.Ordinal) _
                Then fpath += Path.DirectorySeparatorChar
            Dim sourceFileName As String = Path.GetFullPath(Path.Combine(fpath, SNltFileName))
            ' A key containing something like "..\" resolves outside the layout folder. It then
            ' throws here, so nothing is extracted and the position settings are not read.
            If Not sourceFileName.StartsWith(fpath, StringComparison.OrdinalIgnoreCase) Then
                Throw New UnauthorizedAccessException("Invalid sticky note file name: " & SNltFileName)
            End If
            StickyNoteKeysLayout.ExtractFileFromZipArchive(sourceFileName)
            ' RichTextBox.LoadFile(String) expects RTF content; if it throws, the Delete and the
            ' position reads below are skipped.
            ObsWinForm.StickyNoteRichTB.LoadFile(sourceFileName)
            System.IO.File.Delete(sourceFileName)

            'Reading of the StickyNote position and size
            Belreno.LayoutFileReader.MoveToSection(StickyNoteString & ObsWinForm.StickyNoteKey)
            ObsWinForm.StickyNoteLeft = CType(Belreno.LayoutFileReader.ReadProperty(StickyNoteLeftString), Integer)
            ObsWinForm.StickyNoteTop = CType(Belreno.LayoutFileReader.ReadProperty(StickyNoteTopString), Integer)
            ObsWinForm.StickyNoteWidth = CType(Belreno.LayoutFileReader.ReadProperty(StickyNoteWidthString), Integer)
            ObsWinForm.StickyNoteHeight = CType(Belreno.LayoutFileReader.ReadProperty(StickyNoteHeightString), Integer)
            ObsWinForm.StickyNoteFormVisible = StrToBool(Belreno.LayoutFileReader.ReadProperty(StickyNoteFormVisibleString))
            ObsWinForm.StickyNotePanelColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(StickyNotePanelColorString))
            ObsWinForm.StickyNoteRTBColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(StickyNoteRTBColorString))
        Catch ex As Exception
            set_wait_cursor(False)
        End Try
    End Sub

End Class
