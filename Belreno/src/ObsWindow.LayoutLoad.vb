' Restores an observation window and the windows that depend on it from saved layout data.
' LoadLayoutGeneral opens its own file through LayoutFileReader2 and applies colors, fonts, label
' visibility, grid, margin cursor, extremum and trendline styles to ObsWinForm. The data-specific
' readers use LayoutFileReader at whatever section it already points to, and fill band,
' contributor, filter, grade and Lowess state. LoadLayoutPerWindows walks numbered period-window
' subsections and rebuilds each one as a plain or 3D WWZ period window, adding a phase window
' where one was saved. Each window is created and linked to this ObsWindow before its own layout
' is read, then positioned and shown.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Public Class ObsWindow

    '===LOESS FIT (GLOBAL FIT)===

    Private AAVSOBandsLayoutHeader As String

    Public Sub LoadLayoutGeneral()
        ' Any failing read or conversion skips only that statement, so a missing or malformed
        ' property leaves the control's previous value in place. Execution still reaches
        ' CloseXmlFile and the cursor reset at the end.
        On Error Resume Next
        set_wait_cursor(True)

        ' Unlike the other loaders, this one opens and closes its own file on the second reader,
        ' so it does not disturb the position of LayoutFileReader.
        Belreno.LayoutFileReader2.OpenXmlFile(Belreno.DocumentsFolder & ObsWinLayoutAsciiFile)
        Belreno.LayoutFileReader2.MoveToSection(LayoutItemNames.Empty)
        ObsWinForm.BackColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.ObsWinColor))
        ' This must follow the form's BackColor assignment. The chart copies whatever color the
        ' form has just received, including its old color if the line above failed.
        ObsWinForm.Chart1.BackColor = ObsWinForm.BackColor

        ' CBool accepts "True", "False" or a numeric string. An empty or unknown value throws, and
        ' that statement is skipped.
        ObsWinForm.TitleLabel.Visible = CBool(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.TitleLabelVisible))
        ObsWinForm.TitleLabel.Font = SetFont(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.TitleLabelFont))
        ObsWinForm.TitleLabel.ForeColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.TitleLabelColor))

        ObsWinForm.XAxisTitleLabel.Visible = CBool(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.XAxisTitleLabelVisible))
        ObsWinForm.XAxisTitleLabel.Font = SetFont(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.XAxisTitleLabelFont))
        ObsWinForm.XAxisTitleLabel.ForeColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.XAxisTitleLabelColor))

        ObsWinForm.YAxisTitleLabel.Visible = CBool(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.YAxisTitleLabelVisible))
        ObsWinForm.YAxisTitleLabel.Font = SetFont(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.YAxisTitleLabelFont))
        ObsWinForm.YAxisTitleLabel.ForeColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.YAxisTitleLabelColor))

        ObsWinForm.MouseLabel.Visible = CBool(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.MouseLabelVisible))
        ObsWinForm.MouseLabel.Font = SetFont(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.MouseLabelFont))
        ' The mouse label's color is stored as a default on the form rather than written to the
        ' label's ForeColor.
        ObsWinForm.MouseLabelDefaultColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.MouseLabelColor))

        ' ZoomMode is set on the ObsWindow that the form reports as its parent, not on the form.
        ObsWinForm.ParentObsWin.ZoomMode = CBool(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.ZoomMode))

        ObsWinForm.HideInactiveData = StrToBool(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.ObsWinHideInactiveData))
        ObsWinForm.HideObsInfoCallOut = StrToBool(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.HideObsInfoCallOut))

        ObsWinForm.ToolStrip1.Visible = StrToBool(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.ObsChartToolBarVisible))
        ObsWinForm.ReverseYAxis = CBool(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.ReverseYAxis))

        ' Color.FromName takes a color name, while the colors above go through StrToColor. Each
        ' property must be stored in the format its reader expects, and an unrecognised name gives
        ' a color that is not a known color.
        ObsWinForm.GridColor = Color.FromName(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.GridColor))
        ObsWinForm.GridLengthXAxis = CInt(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.GridLengthXAxis))
        ObsWinForm.GridLengthYAxis = CInt(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.GridLengthYAxis))
        ' CShort throws for values outside the 16-bit range or for non-numeric text. Under Resume
        ' Next the width then keeps its old value.
        ObsWinForm.GridLineWidth = CShort(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.GridLineWidth))
        ObsWinForm.GridLineStyle = IntToDashStyle(CInt(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.GridLineStyle)))

        ObsWinForm.MarginCursorColor = Color.FromName(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.MarginCursorColor))
        ObsWinForm.MarginCursorLineWidth = CShort(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.MarginCursorLineWidth))
        ObsWinForm.MarginCursorLineStyle = IntToDashStyle(CInt(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.MarginCursorLineStyle)))

        ObsWinForm.ExtremumColor = Color.FromName(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.ExtremumColor))
        ObsWinForm.ExtremumLineWidth = CShort(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.ExtremumLineWidth))
        ObsWinForm.ExtremumLineStyle = IntToDashStyle(CInt(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.ExtremumLineStyle)))

        ObsWinForm.TrendlineColor = Color.FromName(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.TrendlineColor))
        ObsWinForm.TrendlineLineWidth = CShort(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.TrendlineLineWidth))
        ObsWinForm.TrendlineLineStyle = IntToDashStyle(CInt(Belreno.LayoutFileReader2.ReadProperty(LayoutItemNames.TrendlineLineStyle)))

        ' The file is closed on the second reader before the wait cursor is released. With Resume
        ' Next in force this point is reached even after failed reads.
        Belreno.LayoutFileReader2.CloseXmlFile()
        set_wait_cursor(False)
    End Sub

    ''' <summary>
    ''' The method does not move the reader, so it reads from the section the reader already points
    ''' to.
    ''' </summary>
    Private Sub LoadLayoutAAVSOBandsFormSpecific()
        On Error Resume Next

        AAVSOBandsLayoutHeader = Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.AAVSOBandsHeader)
        ObsWinForm.AAVSOBandsFormVisible = StrToBool(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.AAVSOBandsForm_Visible))

        If ObsWinForm.AAVSOBandsFormVisible Then
            ' The deferred position is read only when the form is flagged visible. Otherwise the
            ' previous left and top values are kept.
            ObsWinForm.AAVSOBandsForm_DeferredLeft = CInt(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.AAVSOBandsDLeft))
            ObsWinForm.AAVSOBandsForm_DeferredTop = CInt(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.AAVSOBandsDTop))
        End If

        ' The stored length serves only as a gate. For example, "12" becomes 12 and the dictionary
        ' is deserialized from JSON, while "" becomes 0 and the existing AAVSOContributorsDict is
        ' kept.
        Dim ContributorsLengthText As String = Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.AAVSOContributorsDict_Length)
        Dim ContributorsLength As Long
        If ContributorsLengthText = "" Then
            ContributorsLength = 0
        Else
            ' If the text is not numeric, CLng throws and the line is skipped. ContributorsLength
            ' then stays at its initial 0 and the dictionary is not replaced.
            ContributorsLength = CLng(ContributorsLengthText)
        End If
        If ContributorsLength > 0 Then
            AAVSOContributorsDict = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, AAVSOcontributor))(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.AAVSOContributorsDict))
        End If

        ObsWinForm.AAVSOContributorsForm_DeferredVisible = StrToBool(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.AAVSOContributorsForm_Visible))
        ObsWinForm.AAVSOSkipContributorsFormCreationUponOpenLayout = StrToBool(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.AAVSOSkipContributorsFormCreationUponOpenLayout))
        ObsWinForm.AAVSOContributorsForm_DeferredLeft = CInt(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.AAVSOContributorsDLeft))
        ObsWinForm.AAVSOContributorsForm_DeferredTop = CInt(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.AAVSOContributorsDTop))
        ObsWinForm.AAVSOContributorsForm_DeferredTotalVisibleObs = CLng(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.AAVSOContributorsDTotalVisibleObs))

        Dim CheckBoxStates As String = Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.AAVSOContributorsDShowCheckBoxes)
        ' The same local variable is reused for both check box state strings, and each is
        ' converted to a Boolean array in turn.
        ObsWinForm.AAVSOContributorsForm_DeferredShowCheckBoxes = StringToBooleanArr(CheckBoxStates)
        CheckBoxStates = Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.AAVSOContributorsDHighlightCheckBoxes)
        ObsWinForm.AAVSOContributorsForm_DeferredHighlightCheckBoxes = StringToBooleanArr(CheckBoxStates)
    End Sub

    Private Sub LoadLayoutASASSNSpecific()
        On Error Resume Next

        ' A missing or non-numeric count makes CShort throw. numASASFilters stays 0 and both
        ' filter arrays keep their previous contents.
        Dim numASASFilters As Short = CShort(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.ASASFilterCount))
        If numASASFilters > 0 Then
            ' ReDim without Preserve discards old entries. A count of 3 gives indices 0 to 2.
            ReDim ASASFilterNames(numASASFilters - 1)
            Dim dat As String = Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.ASASFilterNameArr)
            ReadLnLayoutArr(dat, ASASFilterNames)
            ReDim ASASFilterVisibility(numASASFilters - 1)
            dat = Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.ASASFilterVisibilityArr)
            ' The names are read unconditionally, but visibility is parsed only when text is
            ' present. Otherwise the freshly redimensioned array keeps default element values.
            If dat.Length > 0 Then ReadLnLayoutArr(dat, ASASFilterVisibility)
            dat = Nothing
        End If

        ' Grades use four fixed slots, 0 to 3. These assignments assume ASASGradesVisible and
        ' ASASGradesColors already have at least four elements; an out-of-range index is skipped
        ' by Resume Next.
        ASASGradesVisible(0) = StrToBool(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.ASASGradeVisibilityAA))
        ASASGradesVisible(1) = StrToBool(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.ASASGradeVisibilitya))
        ASASGradesVisible(2) = StrToBool(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.ASASGradeVisibilityb))
        ASASGradesVisible(3) = StrToBool(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.ASASGradeVisibilityc))

        ASASGradesColors(0) = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.ASASGradeColorAA))
        ASASGradesColors(1) = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.ASASGradeColora))
        ASASGradesColors(2) = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.ASASGradeColorb))
        ASASGradesColors(3) = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.ASASGradeColorc))

    End Sub

    Private Sub LoadLayoutLowessFitSpecific()
        On Error Resume Next

        Lowess_FitIsVisible = StrToBool(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_FitIsVisible))
        ' When the fit is not flagged visible, none of the arrays or parameters below are touched,
        ' so earlier Lowess state remains.
        If Lowess_FitIsVisible Then
            Dim data As String
            ' Read in Lowess parameters
            Dim length As Long = CLng(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_DataLength))
            ' VB ReDim takes the upper bound, so a stored length of 100 yields 101 slots (0 to
            ' 100). If the length read failed, length stays 0 and each array gets one slot.
            ReDim Lowess_X(length), Lowess_Y(length), Lowess_Ysmoothed(length)
            ReDim Lowess_Weights(length), Lowess_Residuals(length), Lowess_Outliers(length)

            data = Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_x)
            ' Every array is parsed only when its text is non-empty. An empty property leaves that
            ' array at default values of the size just set.
            If data.Length > 0 Then ReadLnLayoutArr(data, Lowess_X)
            data = Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_Y)
            If data.Length > 0 Then ReadLnLayoutArr(data, Lowess_Y)
            data = Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_Ysmoothed)
            If data.Length > 0 Then ReadLnLayoutArr(data, Lowess_Ysmoothed)
            data = Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_Weights)
            If data.Length > 0 Then ReadLnLayoutArr(data, Lowess_Weights)
            data = Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_Residuals)
            If data.Length > 0 Then ReadLnLayoutArr(data, Lowess_Residuals)
            data = Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_Outliers)
            If data.Length > 0 Then ReadLnLayoutArr(data, Lowess_Outliers)

            Lowess_Parameters.Smoothing = CInt(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_Smoothing))
            Lowess_Parameters.Iterations = CInt(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_Iterations))
            Lowess_Parameters.CurveSize = CInt(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_CurveSize))
            ' The curve color is stored by name and resolved with Color.FromName, matching the
            ' grid colors in LoadLayoutGeneral.
            Lowess_Parameters.CurveColor = Color.FromName(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_CurveColor))
            Lowess_Parameters.EnvelopeWidth = CInt(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_EnvelopeWidth))
            Lowess_Parameters.EnvelopeStdDev = CDbl(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_EnvelopeStdDev))
            Lowess_Parameters.OutliersVisible = StrToBool(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_OutliersVisible))
            Lowess_Parameters.OutliersDeactivated = StrToBool(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.Lowess_OutliersDeactivated))

            data = Nothing
        End If

    End Sub

    Private Sub LoadLayoutPerWindows(ByVal Index As Integer)
        Try
            set_wait_cursor(True)
            ' Period windows belonging to layout Index live in sections named PerWinSection
            ' followed by the index. This move positions the reader for the count that follows.
            Belreno.LayoutFileReader.MoveToSection(LayoutItemNames.PerWinSection & CStr(Index))

            Dim NumberOfPerWins As Integer
            Try
                ' If no count can be read, there is nothing to rebuild for this index, so the
                ' cursor is released and the method returns.
                NumberOfPerWins = CShort(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.PerWinCount))
            Catch ex As Exception
                set_wait_cursor(False)
                Exit Sub
            End Try

            set_wait_cursor(True)
            For i As Integer = 1 To NumberOfPerWins
                ' Each window has its own subsection. For Index 2 and window 3 the name is
                ' PerWinSubSection followed by "2_3".
                Belreno.LayoutFileReader.MoveToSection(LayoutItemNames.PerWinSubSection & CStr(Index) & "_" & CStr(i))
                Dim IsWWZPerWin As Boolean = False
                ' The WWZ flag is read only when the file records a creating version above 3.0003.
                ' For files with no version or an older one, every window is rebuilt as a plain
                ' period window.
                If Belreno.BelrenoFile_CreatedWithVersion.Length <> 0 AndAlso CDbl(Belreno.BelrenoFile_CreatedWithVersion) > 3.0003 Then IsWWZPerWin = StrToBool(Belreno.LayoutFileReader.ReadProperty(LayoutItemNames.PerWinIs3DWWZ))
                set_wait_cursor(True)
                If IsWWZPerWin Then
                    LoadLayoutWWZPerWindow(Index)
                Else
                    LoadLayoutPerWindow(Index)
                End If
                ' This lets each window just shown paint and process messages before the next one
                ' is built.
                Application.DoEvents()
            Next
        Catch ex As Exception
            set_wait_cursor(False)
            ' Any failure in the loop stops the remaining windows for this index and is logged
            ' without rethrowing.
            LogException(ex, False)
        End Try
    End Sub

    Private Sub LoadLayoutPerWindow(ByVal Index As Integer)
        Try
            set_wait_cursor(True)
            ' The window object and its form are created with False and wired to each other and to
            ' this ObsWindow before LoadLayoutPerWin runs. The layout read can then fill form
            ' fields such as PerWinFormLeft and PerWinFormTop.
            Dim PerWin As PerWindow = PerWinCreateNew(False)
            set_wait_cursor(True)
            Dim NewPerWinForm As PerWindowForm = PerWindowFormCreateNew(PerWin, False)
            set_wait_cursor(True)
            PerWin.PerWinForm = NewPerWinForm
            PerWin.PerWinForm.ParentObsWin = Me
            PerWin.LoadLayoutPerWin(Index)
            ' The phase-window flag is read from the reader's current section after the period
            ' window's own properties, so it belongs to this subsection.
            Dim HasPhaseWin As Boolean = StrToBool(Belreno.LayoutFileReader.ReadProperty(csPhaseWin))
            set_wait_cursor(True)
            ' Manual start position makes Show use the Left and Top restored from the layout
            ' instead of the default placement.
            PerWin.PerWinForm.StartPosition = FormStartPosition.Manual
            PerWin.PerWinForm.Left = PerWin.PerWinForm.PerWinFormLeft
            PerWin.PerWinForm.Top = PerWin.PerWinForm.PerWinFormTop
            PerWin.PerWinForm.Show()
            set_wait_cursor(True)
            ' The title is proposed only after the form is shown, from the period analysis method
            ' name the layout just restored.
            PerWin.PerWinForm.Text = PerWin.PerWinForm.ProposePerWinCloneName(GetPeriodMethodName(PerWin.PeriodAnalysisMethod))
            If NewPerWinForm.StickyNoteFormVisible Then
                NewPerWinForm.StickyNoteForm = New StickyNote()
                NewPerWinForm.StickyNoteForm.ShowForm(NewPerWinForm)
                NewPerWinForm.StickyNoteForm.Show()
            End If
            ' The phase window comes last because LoadLayoutPhaseWindow needs PerWin.PerWinForm to
            ' exist and be shown.
            If HasPhaseWin Then LoadLayoutPhaseWindow(PerWin)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadLayoutWWZPerWindow(ByVal Index As Integer)
        ' The empty-catch variant above drops a failed window silently. This one logs the
        ' exception, and in both cases the caller's loop goes on to the next window.
        Try
            set_wait_cursor(True)
            Dim PerWin As PerWindow = PerWinCreateNew(False)
            set_wait_cursor(True)
            ' The WWZ flag is set before the WWZ form is created, so the form is built for a WWZ
            ' period window.
            PerWin.Is3DWWZPerWin = True
            Dim NewWWZPerWinForm As WWZPerWindowForm = WWZPerWindowFormCreateNew(PerWin, False)
            set_wait_cursor(True)
            PerWin.WWZPerWinForm = NewWWZPerWinForm
            PerWin.WWZPerWinForm.ParentObsWin = Me
            PerWin.LoadLayoutWWZPerWin(Index)
            set_wait_cursor(True)
            PerWin.WWZPerWinForm.StartPosition = FormStartPosition.Manual
            ' LoadLayoutOngoing is raised only around InitializeFromLayout, so that initialization
            ' runs in layout-loading mode. It is cleared before ShowFromLayout.
            PerWin.LoadLayoutOngoing = True
            PerWin.WWZPerWinForm.InitializeFromLayout(Me, PerWin)
            PerWin.LoadLayoutOngoing = False
            PerWin.WWZPerWinForm.ShowFromLayout()
            set_wait_cursor(True)
            ' A sticky note is recreated only when the restored layout marked one visible, exactly
            ' as for the plain period window.
            If NewWWZPerWinForm.StickyNoteFormVisible Then
                NewWWZPerWinForm.StickyNoteForm = New StickyNote()
                NewWWZPerWinForm.StickyNoteForm.ShowForm(NewWWZPerWinForm)
                NewWWZPerWinForm.StickyNoteForm.Show()
            End If
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Reopens the phase window of a period window just read, as PerWindowForm.CreatePeriodAtFrequencyCursor
    ''' makes one (folded at the restored frequency cursor), then restores what PhaseWindow.SaveLayoutPhaseWin wrote.
    ''' </summary>
    Private Sub LoadLayoutPhaseWindow(ByVal PerWin As PerWindow)
        Try
            Dim NewPhaseWin As PhaseWindow = PhaseWinCreateNew(False)
            ' The phase window is stamped with the current Julian date as its creation date, not a
            ' date read from the layout.
            NewPhaseWin.CreationDateJD = GetJulianDateNow()
            Dim NewPhaseWinForm As PhaseWindowForm = PhaseWindowFormCreateNew(NewPhaseWin, False)
            ' The phase form is bound to the period form and its window before being stored on the
            ' period form. The period form then refers to a fully initialised phase form.
            NewPhaseWinForm.InitAfterLoading(PerWin.PerWinForm, NewPhaseWin)
            PerWin.PerWinForm.PhaseWinForm = NewPhaseWinForm
            ' Keeps the form's Load from setting its default size.
            PerWin.LoadLayoutOngoing = True
            NewPhaseWinForm.Show()
            NewPhaseWin.LoadLayoutPhaseWin()
            PerWin.LoadLayoutOngoing = False
            ' Sizing and redrawing run only after the flag is cleared and the saved phase layout
            ' has been applied.
            NewPhaseWinForm.ResizeAndRecreateEverything(False)
        Catch ex As Exception
            ' The flag is cleared here as well, so a failure part-way through does not leave the
            ' period window in loading mode.
            PerWin.LoadLayoutOngoing = False
            LogException(ex, False)
        End Try
    End Sub

End Class
