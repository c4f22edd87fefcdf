Option Compare Text
Imports System.IO

Partial Public Class ObsWindow
    Private afwi As String

    Public Sub ReadAndSetWin_Layout()
        ' Any failing read or cast skips only that statement. The property keeps its earlier value
        ' and loading goes on.
        On Error Resume Next
        'Read from the file the ObsWin layout definitions and set the layout accordingly.
        'Calls much of the layout setting functions directly here, without calling subroutines.

        SetMainThreadProcedure(True)
        LoadLayoutOngoing = True
        ' This is read first because the window key is the suffix of the ObsSet, PolyFit and
        ' extremum section names read at the end.
        Dim RefObsWindowKey As Integer = CType(Belreno.LayoutFileReader.ReadProperty(d.opb), Integer)
        CreationDateJD = CType(Belreno.LayoutFileReader.ReadProperty(d.opd), Double)
        ' A zero date is taken as absent and replaced with a fresh one.
        If CreationDateJD = 0 Then CreationDateJD = GetJulianDateNow()
        ParentObsWinCreationDateJD = CType(Belreno.LayoutFileReader.ReadProperty(d.opf), Double)

        ResidualsPolynomialDegree = CType(Belreno.LayoutFileReader.ReadProperty(d.oph), Integer)
        ObsWinForm.Top = LimitNumber(0, CType(Belreno.LayoutFileReader.ReadProperty(d.opj), Integer))
        ObsWinForm.ObsWinFormLeft = LimitNumber(0, CType(Belreno.LayoutFileReader.ReadProperty(d.opl), Integer))
        Dim MaxWidth_ = CType(Belreno.LayoutFileReader.ReadProperty(d.opn), Integer)
        Dim MaxHeight_ = CType(Belreno.LayoutFileReader.ReadProperty(d.opp), Integer)
        ObsWinForm.Size = New Size(LimitFormWidth(MaxWidth_), LimitFormHeight(MaxHeight_))
        ' The flag is lowered just for this redraw, which uses the size set above, and raised
        ' again before the remaining values are read.
        LoadLayoutOngoing = False
        ObsWinForm.ReDrawAllGraphics(ObsWinForm.ObsWinFormLeft)
        LoadLayoutOngoing = True
        ObsWinForm.WindowState = CType(Belreno.LayoutFileReader.ReadProperty(d.opr), FormWindowState)
        ObsWinForm.BackColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(d.opt))
        ObsWinForm.Chart1.BackColor = ObsWinForm.BackColor
        ObsWinForm.TitleLabel.Text = CType(Belreno.LayoutFileReader.ReadProperty(d.opv), String)
        ObsWinForm.TitleLabel.Visible = CType(Belreno.LayoutFileReader.ReadProperty(d.opx), Boolean)
        ObsWinForm.TitleLabel.Font = Base.SetFont(CType(Belreno.LayoutFileReader.ReadProperty(d.opz), String))
        ObsWinForm.TitleLabel.ForeColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(d.oqb))
        ObsWinForm.XAxisTitleLabelPrefix = CType(Belreno.LayoutFileReader.ReadProperty(d.oqd), String)
        ObsWinForm.XAxisTitleLabel.Font = Base.SetFont(CType(Belreno.LayoutFileReader.ReadProperty(d.oqf), String))
        ObsWinForm.XAxisTitleLabel.ForeColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(d.oqh))
        ObsWinForm.YAxisTitleLabelPrefix = CType(Belreno.LayoutFileReader.ReadProperty(d.oqj), String)
        ObsWinForm.YAxisTitleLabel.Font = Base.SetFont(CType(Belreno.LayoutFileReader.ReadProperty(d.oql), String))
        ObsWinForm.YAxisTitleLabel.ForeColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(d.oqn))
        ObsWinForm.MouseLabel.Font = Base.SetFont(CType(Belreno.LayoutFileReader.ReadProperty(d.oqp), String))
        ObsWinForm.MouseLabelDefaultColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(d.oqr))
        ZoomMode = CType(Belreno.LayoutFileReader.ReadProperty(d.oqt), Boolean)
        ObsWinForm.HideInactiveData = Base.StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.oqv), String))
        ObsWinForm.HideObsInfoCallOut = Base.StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.oqx), String))
        ObsWinForm.ToolStrip1.Visible = Base.StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.oqz), String))
        ObsWinForm.ReverseYAxis = CType(Belreno.LayoutFileReader.ReadProperty(d.orb), Boolean)
        XAxisMinOvershootValue = CType(Belreno.LayoutFileReader.ReadProperty(d.ord), Double)
        XAxisMaxOvershootValue = CType(Belreno.LayoutFileReader.ReadProperty(d.orf), Double)
        YAxisMinOvershootValue = CType(Belreno.LayoutFileReader.ReadProperty(d.orh), Double)
        YAxisMaxOvershootValue = CType(Belreno.LayoutFileReader.ReadProperty(d.orj), Double)
        XAxisMinZoomValue = CType(Belreno.LayoutFileReader.ReadProperty(d.orl), Double)
        XAxisMaxZoomValue = CType(Belreno.LayoutFileReader.ReadProperty(d.orn), Double)
        YAxisMinZoomValue = CType(Belreno.LayoutFileReader.ReadProperty(d.orp), Double)
        YAxisMaxZoomValue = CType(Belreno.LayoutFileReader.ReadProperty(d.orr), Double)
        GrayScaleObs = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.ort), String))
        ObsWinForm.ScrollButtonsVisible = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.orv), String))
        IsAAVSOLightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.orx), String))
        IsASASSNLightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.orz), String))
        IsAIP4Win2LightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.osb), String))
        IsAAVSOeffLightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.osd), String))
        IsLPReportFileLightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.osf), String))
        IsDASCHLightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.osh), String))
        IsGaiaAlertsLightCurve = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.osj), String))
        DASCH_AFLAGS_Filter = CType(Belreno.LayoutFileReader.ReadProperty(d.osl), String)
        DASCH_QFLAGS_Filter = CType(Belreno.LayoutFileReader.ReadProperty(d.osn), String)

        ReadObs_Layout()

        ObsWinForm.LeftMarginCursorVisible = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.osp), String))
        ObsWinForm.RightMarginCursorVisible = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.osr), String))
        ObsWinForm.LeftMarginCursorJD = CType(Belreno.LayoutFileReader.ReadProperty(d.ost), Double)
        ObsWinForm.RightMarginCursorJD = CType(Belreno.LayoutFileReader.ReadProperty(d.osv), Double)
        ' This keeps the toolbar buttons in step with the restored cursor visibility.
        ObsWinForm.LeftMarginCursorToolStripButton.Checked = ObsWinForm.LeftMarginCursorVisible
        ObsWinForm.RightMarginCursorToolStripButton.Checked = ObsWinForm.RightMarginCursorVisible
        ObsWinForm.ExtremumCursorVisible = StrToBool(CType(Belreno.LayoutFileReader.ReadProperty(d.osx), String))
        ObsWinForm.ExtremumCursorJD = CType(Belreno.LayoutFileReader.ReadProperty(d.osz), Double)
        ObsWinForm.ExtremumCursorJDErr = CType(Belreno.LayoutFileReader.ReadProperty(d.otb), Double)
        ' Color.FromName does not fail on an unknown name. It returns a color with all ARGB
        ' components zero, so a bad name gives a transparent grid instead of an error.
        ObsWinForm.GridColor = Color.FromName(CStr(Belreno.LayoutFileReader.ReadProperty(d.otd)))
        ObsWinForm.GridLengthXAxis = CType(Belreno.LayoutFileReader.ReadProperty(d.otf), Integer)
        ObsWinForm.GridLengthYAxis = CType(Belreno.LayoutFileReader.ReadProperty(d.oth), Integer)
        ' The value is read as Integer, then narrowed to Int16. A value above 32767 overflows, and
        ' On Error Resume Next then keeps the old line width.
        ObsWinForm.GridLineWidth = CType(CType(Belreno.LayoutFileReader.ReadProperty(d.otj), Integer), Int16)
        ObsWinForm.GridLineStyle = IntToDashStyle(CType(Belreno.LayoutFileReader.ReadProperty(d.otl), Integer))
        ObsWinForm.MarginCursorColor = Color.FromName(CStr(Belreno.LayoutFileReader.ReadProperty(d.otn)))
        ObsWinForm.MarginCursorLineWidth = CType(CType(Belreno.LayoutFileReader.ReadProperty(d.otp), Integer), Int16)
        ObsWinForm.MarginCursorLineStyle = IntToDashStyle(CType(Belreno.LayoutFileReader.ReadProperty(d.otr), Integer))
        ObsWinForm.ExtremumColor = Color.FromName(CStr(Belreno.LayoutFileReader.ReadProperty(d.ott)))
        ObsWinForm.ExtremumLineWidth = CType(CType(Belreno.LayoutFileReader.ReadProperty(d.otv), Integer), Int16)
        ObsWinForm.ExtremumLineStyle = IntToDashStyle(CType(Belreno.LayoutFileReader.ReadProperty(d.otx), Integer))
        ObsWinForm.TrendlineColor = Color.FromName(CStr(Belreno.LayoutFileReader.ReadProperty(d.otz)))
        ObsWinForm.TrendlineLineWidth = CType(CType(Belreno.LayoutFileReader.ReadProperty(d.oub), Integer), Int16)
        ObsWinForm.TrendlineLineStyle = IntToDashStyle(CType(Belreno.LayoutFileReader.ReadProperty(d.oud), Integer))
        ObsWinForm.ModelFunctionColor = Color.FromName(CType(Belreno.LayoutFileReader.ReadProperty(d.ouf), String))
        ObsWinForm.ModelFunctionLineWidth = CType(Belreno.LayoutFileReader.ReadProperty(d.ouh), Integer)
        ObsWinForm.ModelFunctionLineStyle = IntToDashStyle(CType(Belreno.LayoutFileReader.ReadProperty(d.ouj), Integer))
        ObsWinForm.ResidualsColor = Color.FromName(CType(Belreno.LayoutFileReader.ReadProperty(d.oul), String))
        ObsWinForm.ResidualsLineWidth = CType(Belreno.LayoutFileReader.ReadProperty(d.oun), Integer)
        ReadSeriesOptions()

        ReadFinalLightCurveParameters()
        ' Only the key is read here. The note file is loaded after the ObsSets, in
        ' ReadStickyNoteContent.
        ObsWinForm.StickyNoteKey = Belreno.LayoutFileReader.ReadProperty(d.oup)

        ' Each step below calls SetMainThreadProcedure(False) in its Catch. The flag is set back
        ' to True before every step, so a failing step does not leave the later ones running with
        ' it off.
        SetMainThreadProcedure(True)
        ReadObsSet_Layout(RefObsWindowKey)

        SetMainThreadProcedure(True)
        ' This is applied only after the ObsSets are read. Clearing afwi stops the same band
        ' selection being applied on a later load.
        If afwi <> "" Then
            Dim lb = convstringtobooleanlist(afwi)
            ObsWinForm.AAVSOBandsForm.IncludeAAVSOobs(lb)
            afwi = Nothing
        End If

        SetMainThreadProcedure(True)
        ReadPfs_Layout(RefObsWindowKey)

        SetMainThreadProcedure(True)
        ReadStickyNoteContent(ObsWinForm.StickyNoteKey)

        SetMainThreadProcedure(True)
        ReadExtremum_Layout(RefObsWindowKey)

        SetMainThreadProcedure(True)

        ' This line is reached even after read errors, because of On Error Resume Next.
        LoadLayoutOngoing = False
    End Sub

    Private Sub ReadObsSet_Layout(ByVal window_key As Integer)
        'Reads from the disk file the ObsSets in the layout.
        'Called from: ReadAndSetWin_Layout
        Try
            SetMainThreadProcedure(True)

            'Section ObsSet layout
            Belreno.LayoutFileReader.MoveToSection(d.our & CStr(window_key))
            ' An empty value means no ObsSets were saved for this window, so none are read.
            Dim NbrObsSets = Belreno.LayoutFileReader.ReadProperty("NbrObsSets")
            If NbrObsSets <> "" Then
                Dim NbrObsSets_ = CType(NbrObsSets, Integer)
                ' ObsSet sections are numbered from 1, so set i is read as number i + 1.
                For i As Short = 0 To NbrObsSets_ - 1
                    SetMainThreadProcedure(True)
                    Dim NewObsSet As New ObsSet
                    NewObsSet.ReadAndSetObsSetLayout(CType(i + 1, Short), window_key)
                    ' The layout key is captured before AddObsSet, because after that call
                    ' NewObsSet.Key holds whatever AddObsSet left there.
                    Dim NewObsSetLayoutKey = NewObsSet.Key
                    AddObsSet(NewObsSet)
                    ' The saved key is restored only when no set in ObsSets already has it.
                    ' Otherwise the set's observations are relabelled with its current key so they
                    ' still point at their set.
                    If CheckObsSetKeyIsValid(NewObsSetLayoutKey) Then
                        NewObsSet.Key = NewObsSetLayoutKey
                    Else 'Reassign the key to the observations of the ObsSet
                        If Not IsNothing(NewObsSet.obs) Then
                            With NewObsSet
                                ' An empty obs list gives Last = -1, and the loop does not run.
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
            ' Sets added before the failure stay in ObsSets, and the rest are skipped.
            SetMainThreadProcedure(False)
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Under Option Compare Text the = test ignores case, so "A1" and "a1" count as a conflict.
    ''' </summary>
    Private Function CheckObsSetKeyIsValid(ByVal ObsKey As String) As Boolean
        'Check that the key does NOT conflict with an existing ObsSet Key.
        'Called from: ReadObsSet_Layout
        For Each Obs In ObsSets
            If Obs.Key = ObsKey Then Return False
        Next
        Return True
    End Function


    Private Sub ReadPfs_Layout(ByVal window_key As Integer)
        'Reads from the disk file the Polynomial Fit Information in the layout.
        'Called from: ReadAndSetWin_Layout
        'Calls: ReadPf_Layout
        Try
            SetMainThreadProcedure(True)
            'Section CalcFit Info 
            Belreno.LayoutFileReader.MoveToSection(d.ouu & CStr(window_key))
            ' This value is the number of PolyFit sections to read. Zero adds no fits.
            Dim NbrCoefficients_ = CType(Belreno.LayoutFileReader.ReadProperty(d.ouw), Integer)
            Dim polyfit_key As Short
            Dim NewPolyFit As PolyFit
            For polyfit_key = 0 To NbrCoefficients_ - 1
                NewPolyFit = New PolyFit
                ' ReadPf_Layout ignores its own errors, so a partly read fit is still added, with
                ' default values for the fields that failed.
                ReadPf_Layout(NewPolyFit, polyfit_key, window_key)
                PolyFits.Add(NewPolyFit)
            Next
            Dim NbrExtrema_ = CType(Belreno.LayoutFileReader.ReadProperty(d.ouy), Integer)
            For ExtrKey As Short = 0 To NbrExtrema_ - 1
                Dim ExtrPf As New PolyFitExtremum
                ReadPfExtr_Layout(ExtrPf, ExtrKey, window_key)
                PolyFitsExtrema.Add(ExtrPf)
            Next
        Catch ex As Exception
            SetMainThreadProcedure(False)
            LogException(ex, True)
        End Try
    End Sub
    Private Sub ReadPf_Layout(ByRef pf As PolyFit, ByVal PolFitKey As Integer, ByVal window_key As Integer)
        'Read the PolyFit Information.
        'Called from: ReadPfs_Layout
        On Error Resume Next
        ' Section names use the 1-based fit number and the window key. For example, PolFitKey 0 in
        ' window 3 gives the suffix "1_3".
        Belreno.LayoutFileReader.MoveToSection(d.ova & CStr(PolFitKey + 1) & "_" & CStr(window_key))
        pf.Key = CType(Belreno.LayoutFileReader.ReadProperty(d.ovc), String)
        Dim CoefLength = CType(Belreno.LayoutFileReader.ReadProperty(d.ove), Integer)
        ' With zero coefficients the coefficient string is not read and Coef keeps its default.
        If CoefLength > 0 Then
            Dim CoefStr As String = CType(Belreno.LayoutFileReader.ReadProperty(d.ovg), String)
            pf.Coef = Base.GetCoefficientsFromString(CoefStr)
        End If
        pf.JD0 = CType(Belreno.LayoutFileReader.ReadProperty(d.ovi), Double)
        pf.JDActiveMin = CType(Belreno.LayoutFileReader.ReadProperty("JDActiveMin"), Double)
        pf.JDActiveMax = CType(Belreno.LayoutFileReader.ReadProperty("JDActiveMax"), Double)
        pf.CurveSize = CType(Belreno.LayoutFileReader.ReadProperty(d.ovk), Integer)
        pf.CurveColorName = CType(Belreno.LayoutFileReader.ReadProperty(d.ovm), String)
        pf.IsVisible = StrToBool(Belreno.LayoutFileReader.ReadProperty(d.ovo))
        pf.HasExtremum = StrToBool(Belreno.LayoutFileReader.ReadProperty(d.ovq))
        ' A value outside the Int16 range fails the cast and leaves NbrDataPoints unchanged.
        pf.NbrDataPoints = CType(Belreno.LayoutFileReader.ReadProperty(d.ovs), Int16)
    End Sub
    Private Sub ReadPfExtr_Layout(ByRef e As PolyFitExtremum, ByVal ExtrKey As Integer, ByVal window_key As Integer)
        'Read the Extremum Information.
        On Error Resume Next
        'Section PolyFit Extremum point 
        Belreno.LayoutFileReader.MoveToSection(d.ovu & CStr(ExtrKey + 1) & "_" & CStr(window_key))
        e.ParentPolyFitKey = CType(Belreno.LayoutFileReader.ReadProperty(d.ovw), String)
        e.ExtType = CType(Belreno.LayoutFileReader.ReadProperty(d.ovy), String)
        e.ExtX = CType(Belreno.LayoutFileReader.ReadProperty(d.owa), Double)
        e.ExtXError = CType(Belreno.LayoutFileReader.ReadProperty(d.owc), Double)
        e.ExtY = CType(Belreno.LayoutFileReader.ReadProperty(d.owe), Double)
        e.CurveSize = CType(Belreno.LayoutFileReader.ReadProperty(d.owg), Integer)
        e.CurveColorName = CType(Belreno.LayoutFileReader.ReadProperty(d.owi), String)
        e.IsVisible = StrToBool(Belreno.LayoutFileReader.ReadProperty(d.owk))
        e.NbrDataPoints = CType(Belreno.LayoutFileReader.ReadProperty(d.owm), Int16)
    End Sub
    Private Sub ReadStickyNoteContent(ByVal StickyNoteKey As String)
        'Reads the sticky note file from the layout archive and loads its content.
        'Added to be called after the Observation Information layout reading to make sure the Sticky Note content is not overwritten.
        Try
            ' No key means nothing is extracted and the note position is not read.
            If StickyNoteKey = "" Then Exit Sub
            SetMainThreadProcedure(True)
            Dim SNltFileName As String = StickyNoteKey & d.owo
            Dim StickyNoteKeysLayout = New aZipArchive
            StickyNoteKeysLayout.LoadZipArchive(GetZipFileName(Belreno.LayoutFileReader.XMLFile))
            ' The folder path is made absolute and given a trailing separator, so a folder such as
            ' "C:\Lay" cannot prefix-match a file under "C:\Layouts\".
            Dim fpath As String = Path.GetFullPath(Path.GetDirectoryName(Belreno.LayoutFileReader.XMLFile))
            If Not fpath.EndsWith(Path.DirectorySeparatorChar.ToString, StringComparison.Ordinal) _
                Then fpath += Path.DirectorySeparatorChar
            Dim sourceFileName As String = Path.GetFullPath(Path.Combine(fpath, SNltFileName))
            ' A key containing ".." or a rooted path resolves outside the layout folder and fails
            ' this prefix test, so nothing is extracted for it.
            If Not sourceFileName.StartsWith(fpath, StringComparison.OrdinalIgnoreCase) Then
                Throw New UnauthorizedAccessException("Invalid sticky note file name: " & SNltFileName)
            End If
            ' The note is extracted next to the layout file, loaded into the rich text box, then
            ' deleted.
            StickyNoteKeysLayout.ExtractFileFromZipArchive(sourceFileName)
            ObsWinForm.StickyNoteRichTB.LoadFile(sourceFileName)
            System.IO.File.Delete(sourceFileName)

            'Reading of the StickyNote position and size
            Belreno.LayoutFileReader.MoveToSection(d.owq & ObsWinForm.StickyNoteKey)
            ObsWinForm.StickyNoteLeft = CType(Belreno.LayoutFileReader.ReadProperty(d.ows), Integer)
            ObsWinForm.StickyNoteTop = CType(Belreno.LayoutFileReader.ReadProperty(d.owu), Integer)
            ObsWinForm.StickyNoteWidth = CType(Belreno.LayoutFileReader.ReadProperty(d.oww), Integer)
            ObsWinForm.StickyNoteHeight = CType(Belreno.LayoutFileReader.ReadProperty(d.owy), Integer)
            ObsWinForm.StickyNoteFormVisible = StrToBool(Belreno.LayoutFileReader.ReadProperty(d.oxa))
            ObsWinForm.StickyNotePanelColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty(d.oxc))
            ObsWinForm.StickyNoteRTBColor = Belreno.CM.StrToColor(Belreno.LayoutFileReader.ReadProperty("SN_RTBColor"))
        Catch ex As Exception
            ' Failures here are not shown to the user, and the remaining note settings are
            ' skipped.
            SetMainThreadProcedure(False)
        End Try
    End Sub

End Class
