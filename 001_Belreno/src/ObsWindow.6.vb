Imports System.IO
Imports System.Math
Imports Accord.Math

Partial Public Class ObsWindow

    Private LP As Boolean

    ''' <summary>
    ''' Writes one section for this window, numbered NewWinID, then calls the helpers for its obs
    ''' sets, fits, sticky note and excluded observations.
    ''' </summary>
    Public Sub SaveState(ByVal NewWinID As Short)

        'This procedure saves the state of the current Obs. window as a "New" (child) window procedure.

        set_wait_cursor(True)
        ' Values that the writer formats with the thread culture are forced to en-US here, so a
        ' decimal point is written on every machine, e.g. 2459000.5 rather than 2459000,5. The
        ' thread keeps this culture after the method returns.
        System.Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.CreateSpecificCulture("en-US")

        ' A failing Write is skipped and the next key is still written, so one bad value leaves
        ' only that key out of the section instead of losing the whole window; EndSection is still
        ' reached.
        On Error Resume Next

        ' The section name joins WinString and the id, e.g. NewWinID 3 gives WinString & "3"; the
        ' ObsSets and PolyFits sections reuse the same id as suffix.
        Belreno.LayoutFileWriter.StartSection(WinString & NewWinID)
        Belreno.LayoutFileWriter.Write(TypeString, NewWinID)
        Belreno.LayoutFileWriter.Write(WinCreationDateJDString, CreationDateJD)
        Belreno.LayoutFileWriter.Write(ParentWinCreationDateJDString, ParentObsWinCreationDateJD)
        Belreno.LayoutFileWriter.Write(ResidualsPolynomialDegreeString, ResidualsPolynomialDegree)
        Belreno.LayoutFileWriter.Write(WinLocationYString, ObsWinForm.Location.Y)
        Belreno.LayoutFileWriter.Write(WinLocationXString, ObsWinForm.Location.X)
        ' Location is written as is, while width and height pass through ScaleWidth and
        ' ScaleHeight.
        Belreno.LayoutFileWriter.Write(WinWidthString, ScaleX(ObsWinForm.Size.Width))
        Belreno.LayoutFileWriter.Write(WinHightString, ScaleY(ObsWinForm.Size.Height))
        Belreno.LayoutFileWriter.Write(WinStateString, ObsWinForm.WindowState)
        Belreno.LayoutFileWriter.Write(WinBackColorString, Belreno.CM.ColorToHex(ObsWinForm.BackColor))
        Belreno.LayoutFileWriter.Write(WinTitleLabelTextString, ObsWinForm.TitleLabel.Text)
        Belreno.LayoutFileWriter.Write(WinTitleLabelVisibleString, ObsWinForm.TitleLabel.Visible)
        Belreno.LayoutFileWriter.Write(WinTitleLabelFontString, FontToString(ObsWinForm.TitleLabel.Font))
        Belreno.LayoutFileWriter.Write(WinTitleLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.TitleLabel.ForeColor))
        Belreno.LayoutFileWriter.Write(WinXAxisTitleLabelPrefixString, ObsWinForm.XAxisTitleLabelPrefix)
        Belreno.LayoutFileWriter.Write(WinXAxisTitleLabelFontString, FontToString(ObsWinForm.XAxisTitleLabel.Font))
        Belreno.LayoutFileWriter.Write(WinXAxisTitleLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.XAxisTitleLabel.ForeColor))
        Belreno.LayoutFileWriter.Write(WinYAxisTitleLabelPrefixString, ObsWinForm.YAxisTitleLabelPrefix)
        Belreno.LayoutFileWriter.Write(WinYAxisTitleLabelFontString, FontToString(ObsWinForm.YAxisTitleLabel.Font))
        Belreno.LayoutFileWriter.Write(WinYAxisTitleLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.YAxisTitleLabel.ForeColor))
        Belreno.LayoutFileWriter.Write(WinMouseLabelFontString, FontToString(ObsWinForm.MouseLabel.Font))
        Belreno.LayoutFileWriter.Write(WinMouseLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.MouseLabelDefaultColor))
        Belreno.LayoutFileWriter.Write(WinZoomModeString, ZoomMode)
        Belreno.LayoutFileWriter.Write(WinHideInactiveDataString, ObsWinForm.HideInactiveData)
        Belreno.LayoutFileWriter.Write(WinHideObsInfoCallOutString, ObsWinForm.HideObsInfoCallOut)
        Belreno.LayoutFileWriter.Write(WinShowObsWinOptionsVisibleString, ObsWinForm.ToolStrip1.Visible)
        Belreno.LayoutFileWriter.Write(WinReverseYAxisString, ObsWinForm.ReverseYAxis)

        Belreno.LayoutFileWriter.Write(WinXAxisMinOvershootValueString, XAxisMinOvershootValue)
        Belreno.LayoutFileWriter.Write(WinXAxisMaxOvershootValueString, XAxisMaxOvershootValue)
        Belreno.LayoutFileWriter.Write(WinYAxisMinOvershootValueString, YAxisMinOvershootValue)
        Belreno.LayoutFileWriter.Write(WinYAxisMaxOvershootValueString, YAxisMaxOvershootValue)
        Belreno.LayoutFileWriter.Write(WinXAxisMinZoomValueString, XAxisMinZoomValue)
        Belreno.LayoutFileWriter.Write(WinXAxisMaxZoomValueString, XAxisMaxZoomValue)
        Belreno.LayoutFileWriter.Write(WinYAxisMinZoomValueString, YAxisMinZoomValue)
        Belreno.LayoutFileWriter.Write(WinYAxisMaxZoomValueString, YAxisMaxZoomValue)

        Belreno.LayoutFileWriter.Write(WinGrayScaleObsString, GrayScaleObs)
        Belreno.LayoutFileWriter.Write(WinScrollButtonsVisibleString, ObsWinForm.ScrollButtonsVisible)
        Belreno.LayoutFileWriter.Write(WinIsAAVSOLightCurveString, IsAAVSOLightCurve)
        Belreno.LayoutFileWriter.Write(WinIsASASSNLightCurveString, IsASASSNLightCurve)
        Belreno.LayoutFileWriter.Write(WinIsAIP4Win2LightCurveString, IsAIP4Win2LightCurve)
        Belreno.LayoutFileWriter.Write(WinIsAAVSOeffLightCurveString, IsAAVSOeffLightCurve)
        Belreno.LayoutFileWriter.Write(WinIsLPReportFileLightCurveString, IsLPReportFileLightCurve)
        Belreno.LayoutFileWriter.Write(WinIsDASCHLightCurveString, IsDASCHLightCurve)
        Belreno.LayoutFileWriter.Write(WinIsGaiaAlertsLightCurveString, IsGaiaAlertsLightCurve)
        Belreno.LayoutFileWriter.Write(WinDASCHLCFilters_AFLAGSString, DASCH_AFLAGS_Filter)
        Belreno.LayoutFileWriter.Write(WinDASCHLCFilters_QFLAGSString, DASCH_QFLAGS_Filter)
        ' These keys land inside this window's section, between the DASCH filter keys and the
        ' margin cursor keys.
        SaveAAVSOBandsInfo()
        Belreno.LayoutFileWriter.Write(WinLeftMarginCursorVisibleString, ObsWinForm.LeftMarginCursorVisible)
        Belreno.LayoutFileWriter.Write(WinRightMarginCursorVisibleString, ObsWinForm.RightMarginCursorVisible)
        Belreno.LayoutFileWriter.Write(WinLeftMarginCursorJDString, ObsWinForm.LeftMarginCursorJD)
        Belreno.LayoutFileWriter.Write(WinRightMarginCursorJDString, ObsWinForm.RightMarginCursorJD)
        Belreno.LayoutFileWriter.Write(WinExtremumCursorVisibleString, ObsWinForm.ExtremumCursorVisible)
        Belreno.LayoutFileWriter.Write(WinExtremumCursorJDString, ObsWinForm.ExtremumCursorJD)
        Belreno.LayoutFileWriter.Write(WinExtremumCursorJDErrString, ObsWinForm.ExtremumCursorJDErr)
        Belreno.LayoutFileWriter.Write(WinGridLineColorString, ObsWinForm.GridColor.Name)
        Belreno.LayoutFileWriter.Write(WinGridLineLenXAxisString, ObsWinForm.GridLengthXAxis)
        Belreno.LayoutFileWriter.Write(WinGridLineLenYAxisString, ObsWinForm.GridLengthYAxis)
        Belreno.LayoutFileWriter.Write(WinGridLineWidthString, ObsWinForm.GridLineWidth)
        Belreno.LayoutFileWriter.Write(WinGridLineStyleString, DashStyleToString(ObsWinForm.GridLineStyle))
        Belreno.LayoutFileWriter.Write(WinMarginCursorLineColorString, ObsWinForm.MarginCursorColor.Name)
        Belreno.LayoutFileWriter.Write(WinMarginCursorLineWidthString, ObsWinForm.MarginCursorLineWidth)
        Belreno.LayoutFileWriter.Write(WinMarginCursorLineStyleString, DashStyleToString(ObsWinForm.MarginCursorLineStyle))
        Belreno.LayoutFileWriter.Write(WinExtremumLineColorString, ObsWinForm.ExtremumColor.Name)
        Belreno.LayoutFileWriter.Write(WinExtremumLineWidthString, ObsWinForm.ExtremumLineWidth)
        Belreno.LayoutFileWriter.Write(WinExtremumLineStyleString, DashStyleToString(ObsWinForm.ExtremumLineStyle))
        Belreno.LayoutFileWriter.Write(WinTrendlineColorString, ObsWinForm.TrendlineColor.Name)
        Belreno.LayoutFileWriter.Write(WinTrendlineWidthString, ObsWinForm.TrendlineLineWidth)
        Belreno.LayoutFileWriter.Write(WinTrendlineStyleString, DashStyleToString(ObsWinForm.TrendlineLineStyle))
        Belreno.LayoutFileWriter.Write(WinModelFunctionColorString, ObsWinForm.ModelFunctionColor.Name)
        Belreno.LayoutFileWriter.Write(WinModelFunctionWidthString, ObsWinForm.ModelFunctionLineWidth)
        Belreno.LayoutFileWriter.Write(WinModelFunctionStyleString, DashStyleToString(ObsWinForm.ModelFunctionLineStyle))
        Belreno.LayoutFileWriter.Write(WinResidualsColorString, ObsWinForm.ResidualsColor.Name)
        Belreno.LayoutFileWriter.Write(WinResidualsWidthString, ObsWinForm.ResidualsLineWidth)
        SaveAAVSOContributorInfo()
        SaveAAVSOContributorForm()
        ' The key is written even when the note is empty; SaveStickyNote then writes no section
        ' and no zip entry for it.
        Belreno.LayoutFileWriter.Write(WinStickyNoteKeyString, ObsWinForm.StickyNoteKey)

        ' The helpers below run after every window key is written and each opens its own section,
        ' named with NewWinID or, for the sticky note, with StickyNoteKey.
        SaveObsSets(NewWinID)
        ' SaveObsSets and SaveStickyNote switch the busy cursor off when they fail, so it is
        ' switched on again after each helper before the next one runs.
        set_wait_cursor(True)

        SavePolyFits(NewWinID)
        set_wait_cursor(True)

        SaveStickyNote()
        set_wait_cursor(True)

        SaveExcludedObsInfo(NewWinID)
        set_wait_cursor(True)

        LP = False

        Belreno.LayoutFileWriter.EndSection()

    End Sub

    ''' <summary>
    ''' a is the window id; it suffixes the section name and is passed to each set's SaveObsSetInfo.
    ''' </summary>
    Private Sub SaveObsSets(ByVal a As Integer)
        ' ObsCounter is a Short, which limits the numbering to 32767 sets.
        Dim ObsCounter As Short

        Try
            'Save the ObsSets' info:

            Belreno.LayoutFileWriter.StartSection(ObsSetsString & CStr(a))
            ' The count is written before the entries so the set entries numbered 1..n can be
            ' enumerated.
            Belreno.LayoutFileWriter.Write("NbrObsSets", GetNbrObsSets())
            ObsCounter = 1
            For Each Obs As ObsSet In ObsSets
                set_wait_cursor(True)
                Obs.SaveObsSetInfo(ObsCounter, a)
                ObsCounter = ObsCounter + 1
            Next
            Belreno.LayoutFileWriter.EndSection()


        Catch ex As Exception
            ' An exception stops the loop, so sets after the failing one are not written.
            set_wait_cursor(False)
            LogException(ex, False)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Fits and extrema share one section per window. Each list writes its count first, then
    ''' numbered entries starting at 1 in list order.
    ''' </summary>
    Private Sub SavePolyFits(ByVal a As Integer)
        Dim PolyFitCounter As Short

        Try
            'Save the PolyFit's info:

            Belreno.LayoutFileWriter.StartSection(PolyFitsString & CStr(a))

            'save the PolyFitsInfo:
            Belreno.LayoutFileWriter.Write(NbrPolyFitsString, PolyFits.Count)
            PolyFitCounter = 1
            For Each PolyFit As PolyFit In PolyFits
                SavePolyFitInfo(PolyFit, PolyFitCounter, a)
                PolyFitCounter = PolyFitCounter + 1
            Next

            'save the PolyFitsExtremaInfo:
            Belreno.LayoutFileWriter.Write(NbrPolyFitsExtremaString, PolyFitsExtrema.Count)
            ' Numbering restarts so extremum entries run 1..n independently of the fits; an
            ' extremum is tied to its fit by ParentPolyFitKey, not by this number.
            PolyFitCounter = 1
            For Each PolyFitExtremum As PolyFitExtremum In PolyFitsExtrema
                SavePolyFitExtremumInfo(PolyFitExtremum, PolyFitCounter, a)
                PolyFitCounter = PolyFitCounter + 1
            Next

            Belreno.LayoutFileWriter.EndSection()


        Catch ex As Exception
            LogException(ex, False)
            Exit Sub
        End Try

    End Sub

    Private Sub SavePolyFitInfo(ByVal a As PolyFit, ByVal b As Integer, ByVal e As Integer)

        ' One unreadable property skips only its own key; the rest of the entry and its EndSection
        ' are still written.
        On Error Resume Next

        ' Entry sections are named by position and window id, e.g. the second fit of window 5 is
        ' PolyFitString & "2_5".
        Belreno.LayoutFileWriter.StartSection(PolyFitString & CStr(b) & "_" & CStr(e))
        Belreno.LayoutFileWriter.Write(PolyFitKeyString, a.Key)
        Belreno.LayoutFileWriter.Write(NbrCoeffString, a.Coef.Count)
        ' NbrCoeff is always written and the coefficient key only when there is at least one
        ' coefficient, so a count of 0 means the key is absent.
        If a.Coef.Count > 0 Then Belreno.LayoutFileWriter.Write(PolyFitCoefString, GetArrayString(a.Coef))
        Belreno.LayoutFileWriter.Write(PolyFitJD0String, a.JD0)
        Belreno.LayoutFileWriter.Write("JDActiveMin", a.JDActiveMin)
        Belreno.LayoutFileWriter.Write("JDActiveMax", a.JDActiveMax)
        Belreno.LayoutFileWriter.Write(PolyFitCurveSizeString, a.CurveSize)
        Belreno.LayoutFileWriter.Write(PolyFitCurveColorNameString, a.CurveColorName)
        ' These flags and the point count are written as their ToString text, e.g. "True", while
        ' the window-level flags are passed as Booleans.
        Belreno.LayoutFileWriter.Write(PolyFitIsVisibleString, a.IsVisible.ToString)
        Belreno.LayoutFileWriter.Write(PolyfitHasExtremumString, a.HasExtremum.ToString)
        Belreno.LayoutFileWriter.Write(PolyFitNbrDataPointsString, a.NbrDataPoints.ToString)
        Belreno.LayoutFileWriter.EndSection()

    End Sub

    Private Sub SavePolyFitExtremumInfo(ByVal a As PolyFitExtremum, ByVal b As Integer, ByVal e As Integer)

        On Error Resume Next

        Belreno.LayoutFileWriter.StartSection(PolyFitExtremumString & CStr(b) & "_" & CStr(e))
        Belreno.LayoutFileWriter.Write(PolyFitExtremumParentPolyFitKeyString, a.ParentPolyFitKey)
        Belreno.LayoutFileWriter.Write(PolyFitExtremumExtTypeString, a.ExtType)
        Belreno.LayoutFileWriter.Write(PolyFitExtremumExtXString, a.ExtX)
        Belreno.LayoutFileWriter.Write(PolyFitExtremumExtXErrorString, a.ExtXError)
        Belreno.LayoutFileWriter.Write(PolyFitExtremumExtYString, a.ExtY)
        Belreno.LayoutFileWriter.Write(PolyFitExtremumCurveSizeString, a.CurveSize)
        Belreno.LayoutFileWriter.Write(PolyFitExtremumCurveColorNameString, a.CurveColorName)
        Belreno.LayoutFileWriter.Write(PolyfitExtremumIsVisibleString, a.IsVisible.ToString)
        Belreno.LayoutFileWriter.Write(PolyFitExtremumNbrDataPointsString, a.NbrDataPoints.ToString)
        Belreno.LayoutFileWriter.EndSection()

    End Sub

    Private Sub SaveStickyNote()

        Try
            If ObsWinForm.StickyNoteFormVisible Then ObsWinForm.StickyNoteForm.HideStickyNote()

            ' An empty note ends here: nothing is added to the zip archive and no StickyNote
            ' section is written.
            If ObsWinForm.StickyNoteRichTB.TextLength = 0 Then Exit Sub

            set_wait_cursor(True)

            ' The temp file name is built from the note key, e.g. key K gives the temp folder
            ' path, then K, then StickyNoteExt. Any leftover file of that name is deleted first so
            ' SaveFile starts from nothing.
            Dim TempFile = Path.GetTempPath() & ObsWinForm.StickyNoteKey & StickyNoteExt

            If FileIO.FileSystem.FileExists(TempFile) Then File.Delete(TempFile)
            ObsWinForm.StickyNoteRichTB.SaveFile(TempFile)

            Dim TempZip As New aZipArchive
            TempZip.OpenZipFile(GetZipFilePath(Belreno.LayoutFileWriter.TheStorageFile))

            TempZip.AddFile(TempFile)

            ' The temp file is removed only after AddFile returns; if opening the zip or adding
            ' fails, the Catch leaves it in the temp folder and the section below is not written.
            File.Delete(TempFile)

            ' This section is keyed by the note key rather than the window id, matching the
            ' StickyNoteKey value stored in the window section.
            Belreno.LayoutFileWriter.StartSection(StickyNoteString & ObsWinForm.StickyNoteKey)

            Belreno.LayoutFileWriter.Write(StickyNoteLeftString, ObsWinForm.StickyNoteLeft)
            Belreno.LayoutFileWriter.Write(StickyNoteTopString, ObsWinForm.StickyNoteTop)
            Belreno.LayoutFileWriter.Write(StickyNoteWidthString, ObsWinForm.StickyNoteWidth)
            Belreno.LayoutFileWriter.Write(StickyNoteHeightString, ObsWinForm.StickyNoteHeight)
            Belreno.LayoutFileWriter.Write(StickyNoteFormVisibleString, ObsWinForm.StickyNoteFormVisible)
            Belreno.LayoutFileWriter.Write(StickyNotePanelColorString, Belreno.CM.ColorToHex(ObsWinForm.StickyNotePanelColor))
            Belreno.LayoutFileWriter.Write(StickyNoteRTBColorString, Belreno.CM.ColorToHex(ObsWinForm.StickyNoteRTBColor))

            Belreno.LayoutFileWriter.EndSection()

        Catch ex As Exception
            ' Failures end here without ErrPrint; the window save goes on without the note.
            set_wait_cursor(False)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Writes an appearance-only template through LayoutFileWriter2 to a fixed file in
    ''' DocumentsFolder: no position, size, axis limits, data, fits or notes.
    ''' </summary>
    Public Sub SaveObsWinAsciiLayout()

        On Error Resume Next

        Belreno.LayoutFileWriter2.StartFile(Belreno.DocumentsFolder & ObsWinLayoutAsciiFile)
        Belreno.LayoutFileWriter2.WriteHeader()

        Belreno.LayoutFileWriter2.Write(WinBackColorString, Belreno.CM.ColorToHex(ObsWinForm.BackColor))
        Belreno.LayoutFileWriter2.Write(WinTitleLabelVisibleString, ObsWinForm.TitleLabel.Visible)
        Belreno.LayoutFileWriter2.Write(WinTitleLabelFontString, FontToString(ObsWinForm.TitleLabel.Font))
        Belreno.LayoutFileWriter2.Write(WinTitleLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.TitleLabel.ForeColor))
        ' The X and Y axis title labels are stored under the LinesXAxisMinMaxLabel and
        ' LinesYAxisMinMaxLabel keys in this file, not under the WinXAxisTitleLabel keys used by
        ' SaveState.
        Belreno.LayoutFileWriter2.Write(LinesXAxisMinMaxLabelVisibleString, ObsWinForm.XAxisTitleLabel.Visible)
        Belreno.LayoutFileWriter2.Write(LinesXAxisMinMaxLabelFontString, FontToString(ObsWinForm.XAxisTitleLabel.Font))
        Belreno.LayoutFileWriter2.Write(LinesXAxisMinMaxLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.XAxisTitleLabel.ForeColor))
        Belreno.LayoutFileWriter2.Write(LinesYAxisMinMaxLabelVisibleString, ObsWinForm.YAxisTitleLabel.Visible)
        Belreno.LayoutFileWriter2.Write(LinesYAxisMinMaxLabelFontString, FontToString(ObsWinForm.YAxisTitleLabel.Font))
        Belreno.LayoutFileWriter2.Write(LinesYAxisMinMaxLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.YAxisTitleLabel.ForeColor))
        Belreno.LayoutFileWriter2.Write(WinMouseLabelVisibleString, ObsWinForm.MouseLabel.Visible)
        Belreno.LayoutFileWriter2.Write(WinMouseLabelFontString, FontToString(ObsWinForm.MouseLabel.Font))
        Belreno.LayoutFileWriter2.Write(WinMouseLabelForeColorString, Belreno.CM.ColorToHex(ObsWinForm.MouseLabelDefaultColor))
        Belreno.LayoutFileWriter2.Write(WinZoomModeString, ObsWinForm.ParentObsWin.ZoomMode)
        Belreno.LayoutFileWriter2.Write(WinHideInactiveDataString, ObsWinForm.HideInactiveData)
        Belreno.LayoutFileWriter2.Write(WinHideObsInfoCallOutString, ObsWinForm.HideObsInfoCallOut)
        Belreno.LayoutFileWriter2.Write(WinShowObsWinOptionsVisibleString, ObsWinForm.ToolStrip1.Visible)
        Belreno.LayoutFileWriter2.Write(WinReverseYAxisString, ObsWinForm.ReverseYAxis)
        Belreno.LayoutFileWriter2.Write(WinGridLineColorString, ObsWinForm.GridColor.Name)
        Belreno.LayoutFileWriter2.Write(WinGridLineLenXAxisString, ObsWinForm.GridLengthXAxis)
        Belreno.LayoutFileWriter2.Write(WinGridLineLenYAxisString, ObsWinForm.GridLengthYAxis)
        Belreno.LayoutFileWriter2.Write(WinGridLineWidthString, ObsWinForm.GridLineWidth)
        Belreno.LayoutFileWriter2.Write(WinGridLineStyleString, DashStyleToString(ObsWinForm.GridLineStyle))
        Belreno.LayoutFileWriter2.Write(WinMarginCursorLineColorString, ObsWinForm.MarginCursorColor.Name)
        Belreno.LayoutFileWriter2.Write(WinMarginCursorLineWidthString, ObsWinForm.MarginCursorLineWidth)
        Belreno.LayoutFileWriter2.Write(WinMarginCursorLineStyleString, DashStyleToString(ObsWinForm.MarginCursorLineStyle))
        Belreno.LayoutFileWriter2.Write(WinExtremumLineColorString, ObsWinForm.ExtremumColor.Name)
        Belreno.LayoutFileWriter2.Write(WinExtremumLineWidthString, ObsWinForm.ExtremumLineWidth)
        Belreno.LayoutFileWriter2.Write(WinExtremumLineStyleString, DashStyleToString(ObsWinForm.ExtremumLineStyle))
        Belreno.LayoutFileWriter2.Write(WinTrendlineColorString, ObsWinForm.TrendlineColor.Name)
        Belreno.LayoutFileWriter2.Write(WinTrendlineWidthString, ObsWinForm.TrendlineLineWidth)
        Belreno.LayoutFileWriter2.Write(WinTrendlineStyleString, DashStyleToString(ObsWinForm.TrendlineLineStyle))

        Belreno.LayoutFileWriter2.EndFile()

    End Sub

    ''' <summary>
    ''' Writes into the section already opened by SaveState and opens none of its own, so it must
    ''' only be called between StartSection and EndSection.
    ''' </summary>
    Private Sub SaveAAVSOBandsInfo()

        On Error Resume Next

        'Save AAVSOcCurveForm settings:

        Belreno.LayoutFileWriter.Write(AAVSOcCurveFormListJSONString, GetArrayString(ObsWinForm.AAVSOBandsForm.GetSelectedStarNames()))
        Belreno.LayoutFileWriter.Write(AAVSOcCurveFormVisibleString, ObsWinForm.AAVSOBandsFormVisible)
        ' Form position is written only while the form is visible, so a hidden form leaves no Left
        ' or Top keys.
        If ObsWinForm.AAVSOBandsFormVisible Then
            Belreno.LayoutFileWriter.Write(AAVSOcCurveFormLeftString, ObsWinForm.AAVSOBandsForm.Left)
            Belreno.LayoutFileWriter.Write(AAVSOcCurveFormTopString, ObsWinForm.AAVSOBandsForm.Top)
        End If

        'This component saves the necessary AAVSOContributor entries:
        Dim AAVSOCount As Long = 0
        ' A dictionary that is Nothing counts as empty: a count of 0 is written and the JSON key
        ' is left out.
        If Not IsNothing(AAVSOContributorsDict) Then AAVSOCount = AAVSOContributorsDict.Count

        Belreno.LayoutFileWriter.Write(WinAAVSOContributorCountDictString, AAVSOCount)
        ' The whole dictionary goes in as one JSON string via Newtonsoft.Json, so its layout
        ' follows the serialised members of AAVSOcontributor.
        If AAVSOCount > 0 Then Belreno.LayoutFileWriter.Write(WinAAVSOContributorDictJSONString, Newtonsoft.Json.JsonConvert.SerializeObject(AAVSOContributorsDict))

        'The following component saves the AAVSO contributor form info
        Belreno.LayoutFileWriter.Write(WinAAVSOContributorFormVisibleString, ObsWinForm.AAVSOContributorsFormVisible)
        ' The contributor form's settings are written whether or not it is visible;
        ' GetCheckBoxValues(False) feeds the show key and GetCheckBoxValues(True) the colour key.
        Belreno.LayoutFileWriter.Write(WinAAVSOContributorFormAllCheckBoxesSelectedString, ObsWinForm.AAVSOContributorsForm.AllShowCheckBoxesSelected)
        Belreno.LayoutFileWriter.Write(WinAAVSOContributorFormLeftString, ObsWinForm.AAVSOContributorsForm.Left)
        Belreno.LayoutFileWriter.Write(WinAAVSOContributorFormTopString, ObsWinForm.AAVSOContributorsForm.Top)
        Belreno.LayoutFileWriter.Write(WinAAVSOContributorFormNbrVisibleObssString, ObsWinForm.AAVSOContributorsForm.TotalNbrVisibleObs)
        Belreno.LayoutFileWriter.Write(WinAAVSOContributorFormShowCheckBoxValuesString, GetArrayString(ObsWinForm.AAVSOContributorsForm.GetCheckBoxValues(False)))
        Belreno.LayoutFileWriter.Write(WinAAVSOContributorFormColorCheckBoxValuesString, GetArrayString(ObsWinForm.AAVSOContributorsForm.GetCheckBoxValues(True)))

    End Sub

End Class
