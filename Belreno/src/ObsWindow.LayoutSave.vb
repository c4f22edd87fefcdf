' Writes one observation window's complete state into the layout file built through
' Belreno.LayoutFileWriter: a window node holding its settings, followed by nested child nodes for
' observation sets, polynomial fits with their extrema, a sticky note and per-window data.
' SaveState is the entry point. It writes the scalar values and the AAVSO helper's values directly
' into the open window node, then calls the nested savers, and each of those opens and closes its
' own child node before SaveState closes the window node. Every WriteStartNode must be matched by
' a WriteEndNode in this order, or the output nesting shifts. Sticky note text does not go into
' the layout file itself: it is written to a temporary file and added to the zip archive that sits
' next to the layout storage file. SaveObsWinAsciiLayout is a separate path: it writes a subset of
' appearance settings to its own file through LayoutFileWriter2, which it opens and closes itself.
Imports System.IO
Imports System.Math
Imports Accord.Math

Partial Public Class ObsWindow

    ''' <summary>
    ''' Set to False by SaveState after all nested nodes are written.
    ''' </summary>
    Private LP As Boolean

    ''' <summary>
    ''' NewWinID names the window node, is stored as the Type value and is passed to the nested
    ''' savers so their node names carry the same suffix. For example, NewWinID 3 gives WinString
    ''' &amp; "3" and ObsSetsString &amp; "3". The caller must already have the layout writer open
    ''' at the level where this window node belongs.
    ''' </summary>
    Public Sub SaveState(ByVal NewWinID As Short)

        'This procedure saves the state of the current Obs. window as a "New" (child) window procedure.

        set_wait_cursor(True)
        ' Forces en-US number formatting so values with decimals are written with a period
        ' whatever the user's locale. The setting stays on the current thread after this sub
        ' returns.
        System.Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.CreateSpecificCulture("en-US")

        ' Any statement that throws is skipped and execution continues. A failing value is
        ' therefore left out of the node, later keys are still written, and the closing
        ' WriteEndNode at the end is still reached.
        On Error Resume Next

        Belreno.LayoutFileWriter.WriteStartNode(WinString & NewWinID)
        Belreno.LayoutFileWriter.WriteXmValue(TypeString, NewWinID)
        Belreno.LayoutFileWriter.WriteXmValue(WinCreationDateJDString, CreationDateJD)
        Belreno.LayoutFileWriter.WriteXmValue(ParentWinCreationDateJDString, ParentObsWinCreationDateJD)
        Belreno.LayoutFileWriter.WriteXmValue(ResidualsPolynomialDegreeString, ResidualsPolynomialDegree)
        ' Location is written as is, whereas width and height pass through ScaleX and ScaleY
        ' first.
        Belreno.LayoutFileWriter.WriteXmValue(WinLocationYString, ObsWinForm.Location.Y)
        Belreno.LayoutFileWriter.WriteXmValue(WinLocationXString, ObsWinForm.Location.X)
        Belreno.LayoutFileWriter.WriteXmValue(WinWidthString, ScaleX(ObsWinForm.Size.Width))
        Belreno.LayoutFileWriter.WriteXmValue(WinHightString, ScaleY(ObsWinForm.Size.Height))
        Belreno.LayoutFileWriter.WriteXmValue(WinStateString, ObsWinForm.WindowState)
        ' Colors in this group are stored as ColorToHex strings. The grid, cursor, trendline and
        ' model colors further down use Color.Name instead, so the file holds two color formats.
        Belreno.LayoutFileWriter.WriteXmValue(WinBackColorString, Belreno.CM.ColorToHex(ObsWinForm.BackColor))
        Belreno.LayoutFileWriter.WriteXmValue(WinTitleLabelTextString, ObsWinForm.TitleLabel.Text)
        Belreno.LayoutFileWriter.WriteXmValue(WinTitleLabelVisibleString, ObsWinForm.TitleLabel.Visible)
        Belreno.LayoutFileWriter.WriteXmValue(WinTitleLabelFontString, FontToString(ObsWinForm.TitleLabel.Font))
        Belreno.LayoutFileWriter.WriteXmValue(WinTitleLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.TitleLabel.ForeColor))
        Belreno.LayoutFileWriter.WriteXmValue(WinXAxisTitleLabelPrefixString, ObsWinForm.XAxisTitleLabelPrefix)
        Belreno.LayoutFileWriter.WriteXmValue(WinXAxisTitleLabelFontString, FontToString(ObsWinForm.XAxisTitleLabel.Font))
        Belreno.LayoutFileWriter.WriteXmValue(WinXAxisTitleLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.XAxisTitleLabel.ForeColor))
        Belreno.LayoutFileWriter.WriteXmValue(WinYAxisTitleLabelPrefixString, ObsWinForm.YAxisTitleLabelPrefix)
        Belreno.LayoutFileWriter.WriteXmValue(WinYAxisTitleLabelFontString, FontToString(ObsWinForm.YAxisTitleLabel.Font))
        Belreno.LayoutFileWriter.WriteXmValue(WinYAxisTitleLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.YAxisTitleLabel.ForeColor))
        Belreno.LayoutFileWriter.WriteXmValue(WinMouseLabelFontString, FontToString(ObsWinForm.MouseLabel.Font))
        Belreno.LayoutFileWriter.WriteXmValue(WinMouseLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.MouseLabelDefaultColor))
        Belreno.LayoutFileWriter.WriteXmValue(WinZoomModeString, ZoomMode)
        Belreno.LayoutFileWriter.WriteXmValue(WinHideInactiveDataString, ObsWinForm.HideInactiveData)
        Belreno.LayoutFileWriter.WriteXmValue(WinHideObsInfoCallOutString, ObsWinForm.HideObsInfoCallOut)
        Belreno.LayoutFileWriter.WriteXmValue(WinShowObsWinOptionsVisibleString, ObsWinForm.ToolStrip1.Visible)
        Belreno.LayoutFileWriter.WriteXmValue(WinReverseYAxisString, ObsWinForm.ReverseYAxis)

        ' Overshoot and zoom bounds for both axes are saved so the current view range can be
        ' rebuilt.
        Belreno.LayoutFileWriter.WriteXmValue(WinXAxisMinOvershootValueString, XAxisMinOvershootValue)
        Belreno.LayoutFileWriter.WriteXmValue(WinXAxisMaxOvershootValueString, XAxisMaxOvershootValue)
        Belreno.LayoutFileWriter.WriteXmValue(WinYAxisMinOvershootValueString, YAxisMinOvershootValue)
        Belreno.LayoutFileWriter.WriteXmValue(WinYAxisMaxOvershootValueString, YAxisMaxOvershootValue)
        Belreno.LayoutFileWriter.WriteXmValue(WinXAxisMinZoomValueString, XAxisMinZoomValue)
        Belreno.LayoutFileWriter.WriteXmValue(WinXAxisMaxZoomValueString, XAxisMaxZoomValue)
        Belreno.LayoutFileWriter.WriteXmValue(WinYAxisMinZoomValueString, YAxisMinZoomValue)
        Belreno.LayoutFileWriter.WriteXmValue(WinYAxisMaxZoomValueString, YAxisMaxZoomValue)

        ' Each light-curve source flag is written on its own, so more than one flag can be stored
        ' as True.
        Belreno.LayoutFileWriter.WriteXmValue(WinGrayScaleObsString, GrayScaleObs)
        Belreno.LayoutFileWriter.WriteXmValue(WinScrollButtonsVisibleString, ObsWinForm.ScrollButtonsVisible)
        Belreno.LayoutFileWriter.WriteXmValue(WinIsAAVSOLightCurveString, IsAAVSOLightCurve)
        Belreno.LayoutFileWriter.WriteXmValue(WinIsASASSNLightCurveString, IsASASSNLightCurve)
        Belreno.LayoutFileWriter.WriteXmValue(WinIsAIP4Win2LightCurveString, IsAIP4Win2LightCurve)
        Belreno.LayoutFileWriter.WriteXmValue(WinIsAAVSOeffLightCurveString, IsAAVSOeffLightCurve)
        Belreno.LayoutFileWriter.WriteXmValue(WinIsLPReportFileLightCurveString, IsLPReportFileLightCurve)
        Belreno.LayoutFileWriter.WriteXmValue(WinIsDASCHLightCurveString, IsDASCHLightCurve)
        Belreno.LayoutFileWriter.WriteXmValue(WinIsGaiaAlertsLightCurveString, IsGaiaAlertsLightCurve)
        Belreno.LayoutFileWriter.WriteXmValue(WinDASCHLCFilters_AFLAGSString, DASCH_AFLAGS_Filter)
        Belreno.LayoutFileWriter.WriteXmValue(WinDASCHLCFilters_QFLAGSString, DASCH_QFLAGS_Filter)
        ' Writes into this same open window node rather than a child node, so it must run before
        ' the WriteEndNode below.
        SaveAAVSOBandsInfo()
        Belreno.LayoutFileWriter.WriteXmValue(WinLeftMarginCursorVisibleString, ObsWinForm.LeftMarginCursorVisible)
        Belreno.LayoutFileWriter.WriteXmValue(WinRightMarginCursorVisibleString, ObsWinForm.RightMarginCursorVisible)
        Belreno.LayoutFileWriter.WriteXmValue(WinLeftMarginCursorJDString, ObsWinForm.LeftMarginCursorJD)
        Belreno.LayoutFileWriter.WriteXmValue(WinRightMarginCursorJDString, ObsWinForm.RightMarginCursorJD)
        Belreno.LayoutFileWriter.WriteXmValue(WinExtremumCursorVisibleString, ObsWinForm.ExtremumCursorVisible)
        Belreno.LayoutFileWriter.WriteXmValue(WinExtremumCursorJDString, ObsWinForm.ExtremumCursorJD)
        Belreno.LayoutFileWriter.WriteXmValue(WinExtremumCursorJDErrString, ObsWinForm.ExtremumCursorJDErr)
        ' Color.Name gives the known color name, or a hex ARGB string for colors that are not
        ' named.
        Belreno.LayoutFileWriter.WriteXmValue(WinGridLineColorString, ObsWinForm.GridColor.Name)
        Belreno.LayoutFileWriter.WriteXmValue(WinGridLineLenXAxisString, ObsWinForm.GridLengthXAxis)
        Belreno.LayoutFileWriter.WriteXmValue(WinGridLineLenYAxisString, ObsWinForm.GridLengthYAxis)
        Belreno.LayoutFileWriter.WriteXmValue(WinGridLineWidthString, ObsWinForm.GridLineWidth)
        Belreno.LayoutFileWriter.WriteXmValue(WinGridLineStyleString, DashStyleToString(ObsWinForm.GridLineStyle))
        Belreno.LayoutFileWriter.WriteXmValue(WinMarginCursorLineColorString, ObsWinForm.MarginCursorColor.Name)
        Belreno.LayoutFileWriter.WriteXmValue(WinMarginCursorLineWidthString, ObsWinForm.MarginCursorLineWidth)
        Belreno.LayoutFileWriter.WriteXmValue(WinMarginCursorLineStyleString, DashStyleToString(ObsWinForm.MarginCursorLineStyle))
        Belreno.LayoutFileWriter.WriteXmValue(WinExtremumLineColorString, ObsWinForm.ExtremumColor.Name)
        Belreno.LayoutFileWriter.WriteXmValue(WinExtremumLineWidthString, ObsWinForm.ExtremumLineWidth)
        Belreno.LayoutFileWriter.WriteXmValue(WinExtremumLineStyleString, DashStyleToString(ObsWinForm.ExtremumLineStyle))
        Belreno.LayoutFileWriter.WriteXmValue(WinTrendlineColorString, ObsWinForm.TrendlineColor.Name)
        Belreno.LayoutFileWriter.WriteXmValue(WinTrendlineWidthString, ObsWinForm.TrendlineLineWidth)
        Belreno.LayoutFileWriter.WriteXmValue(WinTrendlineStyleString, DashStyleToString(ObsWinForm.TrendlineLineStyle))
        Belreno.LayoutFileWriter.WriteXmValue(WinModelFunctionColorString, ObsWinForm.ModelFunctionColor.Name)
        Belreno.LayoutFileWriter.WriteXmValue(WinModelFunctionWidthString, ObsWinForm.ModelFunctionLineWidth)
        Belreno.LayoutFileWriter.WriteXmValue(WinModelFunctionStyleString, DashStyleToString(ObsWinForm.ModelFunctionLineStyle))
        Belreno.LayoutFileWriter.WriteXmValue(WinResidualsColorString, ObsWinForm.ResidualsColor.Name)
        Belreno.LayoutFileWriter.WriteXmValue(WinResidualsWidthString, ObsWinForm.ResidualsLineWidth)
        ' Both helpers run while the window node is still open, so anything they write lands
        ' inside it.
        SaveLayoutASASSNSpecific()
        SaveLayoutLowessFitSpecific()
        Belreno.LayoutFileWriter.WriteXmValue(WinStickyNoteKeyString, ObsWinForm.StickyNoteKey)

        ' The nested savers follow. The wait cursor is turned back on after each one because
        ' SaveObsSets and SaveStickyNote switch it off in their Catch blocks, and the rest of the
        ' save should still show it.
        SaveObsSets(NewWinID)
        set_wait_cursor(True)

        SavePolyFits(NewWinID)
        set_wait_cursor(True)

        SaveStickyNote()
        set_wait_cursor(True)

        SaveLayoutPerWindows(NewWinID)
        set_wait_cursor(True)

        LP = False

        ' Closes the window node opened at the top. Because of On Error Resume Next, this line is
        ' reached even when earlier writes fail.
        Belreno.LayoutFileWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' Writes an ObsSets node whose name ends in the window ID. The node holds the set count, then
    ''' asks each ObsSet to write its own info with a 1-based index and the window ID. An exception
    ''' is logged without being rethrown, so SaveState carries on with the next saver.
    ''' </summary>
    Private Sub SaveObsSets(ByVal a As Integer)
        Dim ObsCounter As Short

        Try
            'Save the ObsSets' info:

            Belreno.LayoutFileWriter.WriteStartNode(ObsSetsString & CStr(a))
            ' The stored count comes from GetObsSetsCount, not from counting the loop below, and
            ' is written under the literal key NbrObsSets.
            Belreno.LayoutFileWriter.WriteXmValue("NbrObsSets", GetObsSetsCount())
            ' Numbering starts at 1, so three sets are saved with indexes 1, 2 and 3.
            ObsCounter = 1
            For Each Obs As ObsSet In ObsSets
                set_wait_cursor(True)
                Obs.SaveObsSetInfo(ObsCounter, a)
                ObsCounter = ObsCounter + 1
            Next
            Belreno.LayoutFileWriter.WriteEndNode()


        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Writes one PolyFits node holding two lists, fits and then extrema, each preceded by its
    ''' count. The counter restarts at 1 for the second list, so fit 1 and extremum 1 can both
    ''' exist; their node names differ by prefix. For example, fit 2 of window 5 is PolyFitString
    ''' &amp; "2_5". Failures are logged and the sub returns.
    ''' </summary>
    Private Sub SavePolyFits(ByVal a As Integer)
        Dim PolyFitCounter As Short

        Try
            'Save the PolyFit's info:

            Belreno.LayoutFileWriter.WriteStartNode(PolyFitsString & CStr(a))

            'save the PolyFitsInfo:
            Belreno.LayoutFileWriter.WriteXmValue(NbrPolyFitsString, PolyFits.Count)
            PolyFitCounter = 1
            For Each PolyFit As PolyFit In PolyFits
                SavePolyFitInfo(PolyFit, PolyFitCounter, a)
                PolyFitCounter = PolyFitCounter + 1
            Next

            'save the PolyFitsExtremaInfo:
            Belreno.LayoutFileWriter.WriteXmValue(NbrPolyFitsExtremaString, PolyFitsExtrema.Count)
            ' Reset so extrema are numbered from 1 on their own, separately from the fits.
            PolyFitCounter = 1
            For Each PolyFitExtremum As PolyFitExtremum In PolyFitsExtrema
                SavePolyFitExtremumInfo(PolyFitExtremum, PolyFitCounter, a)
                PolyFitCounter = PolyFitCounter + 1
            Next

            Belreno.LayoutFileWriter.WriteEndNode()


        Catch ex As Exception
            LogException(ex, False)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Writes one fit as a node named from its list index b and window ID e. On Error Resume Next
    ''' drops any value that throws and still closes the node.
    ''' </summary>
    Private Sub SavePolyFitInfo(ByVal a As PolyFit, ByVal b As Integer, ByVal e As Integer)

        On Error Resume Next

        Belreno.LayoutFileWriter.WriteStartNode(PolyFitString & CStr(b) & "_" & CStr(e))
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitKeyString, a.Key)
        Belreno.LayoutFileWriter.WriteXmValue(NbrCoeffString, a.Coef.Count)
        ' The coefficient string is written only when coefficients exist. With Count 0, NbrCoeff
        ' is stored as 0 and the coefficient key is absent, so a reader must check NbrCoeff first.
        If a.Coef.Count > 0 Then Belreno.LayoutFileWriter.WriteXmValue(PolyFitCoefString, GetArrayString(a.Coef))
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitJD0String, a.JD0)
        Belreno.LayoutFileWriter.WriteXmValue("JDActiveMin", a.JDActiveMin)
        Belreno.LayoutFileWriter.WriteXmValue("JDActiveMax", a.JDActiveMax)
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitCurveSizeString, a.CurveSize)
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitCurveColorNameString, a.CurveColorName)
        ' The flags and point count are passed as strings here, while most other values in this
        ' file are passed unconverted.
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitIsVisibleString, a.IsVisible.ToString)
        Belreno.LayoutFileWriter.WriteXmValue(PolyfitHasExtremumString, a.HasExtremum.ToString)
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitNbrDataPointsString, a.NbrDataPoints.ToString)
        Belreno.LayoutFileWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' Writes one extremum as a node named from its index b and window ID e. Extrema are saved in a
    ''' separate list, so ParentPolyFitKey is what ties each one back to the fit stored under the
    ''' matching PolyFitKey.
    ''' </summary>
    Private Sub SavePolyFitExtremumInfo(ByVal a As PolyFitExtremum, ByVal b As Integer, ByVal e As Integer)

        On Error Resume Next

        Belreno.LayoutFileWriter.WriteStartNode(PolyFitExtremumString & CStr(b) & "_" & CStr(e))
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitExtremumParentPolyFitKeyString, a.ParentPolyFitKey)
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitExtremumExtTypeString, a.ExtType)
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitExtremumExtXString, a.ExtX)
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitExtremumExtXErrorString, a.ExtXError)
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitExtremumExtYString, a.ExtY)
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitExtremumCurveSizeString, a.CurveSize)
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitExtremumCurveColorNameString, a.CurveColorName)
        Belreno.LayoutFileWriter.WriteXmValue(PolyfitExtremumIsVisibleString, a.IsVisible.ToString)
        Belreno.LayoutFileWriter.WriteXmValue(PolyFitExtremumNbrDataPointsString, a.NbrDataPoints.ToString)
        Belreno.LayoutFileWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' If the note form is open, its own SaveStickyNote runs first so the rich text box holds the
    ''' latest text. Empty text writes no node and adds nothing to the archive. Otherwise the text
    ''' goes to a temporary file named from the note key, which is added to the zip archive and
    ''' deleted, and then the note's position, size, visibility and colors are written. Any
    ''' exception resets the cursor and returns without logging.
    ''' </summary>
    Private Sub SaveStickyNote()

        Try
            If ObsWinForm.StickyNoteFormVisible Then ObsWinForm.StickyNoteForm.SaveStickyNote()

            If ObsWinForm.StickyNoteRichTB.TextLength = 0 Then Exit Sub

            set_wait_cursor(True)

            ' Path.GetTempPath ends with a directory separator, so plain concatenation gives a
            ' valid file path.
            Dim TempFile = Path.GetTempPath() & ObsWinForm.StickyNoteKey & StickyNoteExt

            ' Any leftover file with the same name is removed first, so only the current text is
            ' added to the archive.
            If FileIO.FileSystem.FileExists(TempFile) Then File.Delete(TempFile)
            ' RichTextBox.SaveFile with only a path writes the content in RTF format.
            ObsWinForm.StickyNoteRichTB.SaveFile(TempFile)

            Dim TempZip As New aZipArchive
            ' The archive path is derived from the layout writer's storage file, so the note file
            ' travels with that layout.
            TempZip.LoadZipArchive(GetZipFilePath(Belreno.LayoutFileWriter.TheStorageFile))

            TempZip.AddFileToZipArchive(TempFile)

            File.Delete(TempFile)

            ' The node is written only after the note file has been archived. If any earlier step
            ' throws, no node is written for this note.
            Belreno.LayoutFileWriter.WriteStartNode(StickyNoteString & ObsWinForm.StickyNoteKey)

            Belreno.LayoutFileWriter.WriteXmValue(StickyNoteLeftString, ObsWinForm.StickyNoteLeft)
            Belreno.LayoutFileWriter.WriteXmValue(StickyNoteTopString, ObsWinForm.StickyNoteTop)
            Belreno.LayoutFileWriter.WriteXmValue(StickyNoteWidthString, ObsWinForm.StickyNoteWidth)
            Belreno.LayoutFileWriter.WriteXmValue(StickyNoteHeightString, ObsWinForm.StickyNoteHeight)
            Belreno.LayoutFileWriter.WriteXmValue(StickyNoteFormVisibleString, ObsWinForm.StickyNoteFormVisible)
            Belreno.LayoutFileWriter.WriteXmValue(StickyNotePanelColorString, Belreno.CM.ColorToHex(ObsWinForm.StickyNotePanelColor))
            Belreno.LayoutFileWriter.WriteXmValue(StickyNoteRTBColorString, Belreno.CM.ColorToHex(ObsWinForm.StickyNoteRTBColor))

            Belreno.LayoutFileWriter.WriteEndNode()

        Catch ex As Exception
            set_wait_cursor(False)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Writes a subset of appearance settings to a fixed file in the documents folder through the
    ''' second writer. That writer is opened and closed here, with no start or end node. The axis
    ''' title label values are stored under the LinesXAxisMinMaxLabel and LinesYAxisMinMaxLabel
    ''' keys, and the zoom mode is read from ParentObsWin rather than from this instance.
    ''' </summary>
    Public Sub SaveObsWinAsciiLayout()

        ' A failing write is skipped, so CloseXmlFile at the end still runs and the file is
        ' closed.
        On Error Resume Next

        Belreno.LayoutFileWriter2.SetAFile(Belreno.DocumentsFolder & ObsWinLayoutAsciiFile)
        Belreno.LayoutFileWriter2.OpenXmFile()

        Belreno.LayoutFileWriter2.WriteXmValue(WinBackColorString, Belreno.CM.ColorToHex(ObsWinForm.BackColor))
        Belreno.LayoutFileWriter2.WriteXmValue(WinTitleLabelVisibleString, ObsWinForm.TitleLabel.Visible)
        Belreno.LayoutFileWriter2.WriteXmValue(WinTitleLabelFontString, FontToString(ObsWinForm.TitleLabel.Font))
        Belreno.LayoutFileWriter2.WriteXmValue(WinTitleLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.TitleLabel.ForeColor))
        Belreno.LayoutFileWriter2.WriteXmValue(LinesXAxisMinMaxLabelVisibleString, ObsWinForm.XAxisTitleLabel.Visible)
        Belreno.LayoutFileWriter2.WriteXmValue(LinesXAxisMinMaxLabelFontString, FontToString(ObsWinForm.XAxisTitleLabel.Font))
        Belreno.LayoutFileWriter2.WriteXmValue(LinesXAxisMinMaxLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.XAxisTitleLabel.ForeColor))
        Belreno.LayoutFileWriter2.WriteXmValue(LinesYAxisMinMaxLabelVisibleString, ObsWinForm.YAxisTitleLabel.Visible)
        Belreno.LayoutFileWriter2.WriteXmValue(LinesYAxisMinMaxLabelFontString, FontToString(ObsWinForm.YAxisTitleLabel.Font))
        Belreno.LayoutFileWriter2.WriteXmValue(LinesYAxisMinMaxLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.YAxisTitleLabel.ForeColor))
        Belreno.LayoutFileWriter2.WriteXmValue(WinMouseLabelVisibleString, ObsWinForm.MouseLabel.Visible)
        Belreno.LayoutFileWriter2.WriteXmValue(WinMouseLabelFontString, FontToString(ObsWinForm.MouseLabel.Font))
        Belreno.LayoutFileWriter2.WriteXmValue(WinMouseLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.MouseLabelDefaultColor))
        Belreno.LayoutFileWriter2.WriteXmValue(WinZoomModeString, ObsWinForm.ParentObsWin.ZoomMode)
        Belreno.LayoutFileWriter2.WriteXmValue(WinHideInactiveDataString, ObsWinForm.HideInactiveData)
        Belreno.LayoutFileWriter2.WriteXmValue(WinHideObsInfoCallOutString, ObsWinForm.HideObsInfoCallOut)
        Belreno.LayoutFileWriter2.WriteXmValue(WinShowObsWinOptionsVisibleString, ObsWinForm.ToolStrip1.Visible)
        Belreno.LayoutFileWriter2.WriteXmValue(WinReverseYAxisString, ObsWinForm.ReverseYAxis)
        Belreno.LayoutFileWriter2.WriteXmValue(WinGridLineColorString, ObsWinForm.GridColor.Name)
        Belreno.LayoutFileWriter2.WriteXmValue(WinGridLineLenXAxisString, ObsWinForm.GridLengthXAxis)
        Belreno.LayoutFileWriter2.WriteXmValue(WinGridLineLenYAxisString, ObsWinForm.GridLengthYAxis)
        Belreno.LayoutFileWriter2.WriteXmValue(WinGridLineWidthString, ObsWinForm.GridLineWidth)
        Belreno.LayoutFileWriter2.WriteXmValue(WinGridLineStyleString, DashStyleToString(ObsWinForm.GridLineStyle))
        Belreno.LayoutFileWriter2.WriteXmValue(WinMarginCursorLineColorString, ObsWinForm.MarginCursorColor.Name)
        Belreno.LayoutFileWriter2.WriteXmValue(WinMarginCursorLineWidthString, ObsWinForm.MarginCursorLineWidth)
        Belreno.LayoutFileWriter2.WriteXmValue(WinMarginCursorLineStyleString, DashStyleToString(ObsWinForm.MarginCursorLineStyle))
        Belreno.LayoutFileWriter2.WriteXmValue(WinExtremumLineColorString, ObsWinForm.ExtremumColor.Name)
        Belreno.LayoutFileWriter2.WriteXmValue(WinExtremumLineWidthString, ObsWinForm.ExtremumLineWidth)
        Belreno.LayoutFileWriter2.WriteXmValue(WinExtremumLineStyleString, DashStyleToString(ObsWinForm.ExtremumLineStyle))
        Belreno.LayoutFileWriter2.WriteXmValue(WinTrendlineColorString, ObsWinForm.TrendlineColor.Name)
        Belreno.LayoutFileWriter2.WriteXmValue(WinTrendlineWidthString, ObsWinForm.TrendlineLineWidth)
        Belreno.LayoutFileWriter2.WriteXmValue(WinTrendlineStyleString, DashStyleToString(ObsWinForm.TrendlineLineStyle))

        Belreno.LayoutFileWriter2.CloseXmlFile()

    End Sub

    ''' <summary>
    ''' Writes the band form and contributor settings straight into SaveState's open window node.
    ''' The band form's position is stored only when that form is visible. The contributor form's
    ''' position is always stored.
    ''' </summary>
    Private Sub SaveAAVSOBandsInfo()

        On Error Resume Next

        'Save AAVSOcCurveForm settings:

        Belreno.LayoutFileWriter.WriteXmValue(AAVSOcCurveFormListJSONString, GetArrayString(ObsWinForm.AAVSOBandsForm.GetSelectedStarNames()))
        Belreno.LayoutFileWriter.WriteXmValue(AAVSOcCurveFormVisibleString, ObsWinForm.AAVSOBandsFormVisible)
        If ObsWinForm.AAVSOBandsFormVisible Then
            Belreno.LayoutFileWriter.WriteXmValue(AAVSOcCurveFormLeftString, ObsWinForm.AAVSOBandsForm.Left)
            Belreno.LayoutFileWriter.WriteXmValue(AAVSOcCurveFormTopString, ObsWinForm.AAVSOBandsForm.Top)
        End If

        'This component saves the necessary AAVSOContributor entries:
        Dim AAVSOCount As Long = 0
        ' A missing dictionary counts as 0, so the count key is still written and the JSON key is
        ' then omitted.
        If Not IsNothing(AAVSOContributorsDict) Then AAVSOCount = AAVSOContributorsDict.Count

        Belreno.LayoutFileWriter.WriteXmValue(WinAAVSOContributorCountDictString, AAVSOCount)
        ' Newtonsoft serializes the whole contributor dictionary to one JSON string, stored only
        ' when it has entries.
        If AAVSOCount > 0 Then Belreno.LayoutFileWriter.WriteXmValue(WinAAVSOContributorDictJSONString, Newtonsoft.Json.JsonConvert.SerializeObject(AAVSOContributorsDict))

        'The following component saves the AAVSO contributor form info
        Belreno.LayoutFileWriter.WriteXmValue(WinAAVSOContributorFormVisibleString, ObsWinForm.AAVSOContributorsFormVisible)
        Belreno.LayoutFileWriter.WriteXmValue(WinAAVSOContributorFormAllCheckBoxesSelectedString, ObsWinForm.AAVSOContributorsForm.AllShowCheckBoxesSelected)
        Belreno.LayoutFileWriter.WriteXmValue(WinAAVSOContributorFormLeftString, ObsWinForm.AAVSOContributorsForm.Left)
        Belreno.LayoutFileWriter.WriteXmValue(WinAAVSOContributorFormTopString, ObsWinForm.AAVSOContributorsForm.Top)
        Belreno.LayoutFileWriter.WriteXmValue(WinAAVSOContributorFormNbrVisibleObssString, ObsWinForm.AAVSOContributorsForm.TotalNbrVisibleObs)
        ' GetCheckBoxValues is called with False and with True to get two separate arrays, each
        ' stored as its own array string.
        Belreno.LayoutFileWriter.WriteXmValue(WinAAVSOContributorFormShowCheckBoxValuesString, GetArrayString(ObsWinForm.AAVSOContributorsForm.GetCheckBoxValues(False)))
        Belreno.LayoutFileWriter.WriteXmValue(WinAAVSOContributorFormColorCheckBoxValuesString, GetArrayString(ObsWinForm.AAVSOContributorsForm.GetCheckBoxValues(True)))

    End Sub

End Class
