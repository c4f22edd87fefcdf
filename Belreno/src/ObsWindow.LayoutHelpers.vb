Option Compare Text

Partial Public Class ObsWindow

    'Layout file keys (each its own name) and key prefixes
    Public Const AAVSOcCurveFormLeftString As String = "AAVSOcCurveFormLeftString"
    Public Const AAVSOcCurveFormListJSONString As String = "AAVSOcCurveFormListJSONString"
    Public Const AAVSOcCurveFormTopString As String = "AAVSOcCurveFormTopString"
    Public Const AAVSOcCurveFormVisibleString As String = "AAVSOcCurveFormVisibleString"
    Public Const LinesXAxisMinMaxLabelFontString As String = "LinesXAxisMinMaxLabelFontString"
    Public Const LinesXAxisMinMaxLabelForeColorString As String = "LinesXAxisMinMaxLabelForeColorString"
    Public Const LinesXAxisMinMaxLabelVisibleString As String = "LinesXAxisMinMaxLabelVisibleString"
    Public Const LinesYAxisMinMaxLabelFontString As String = "LinesYAxisMinMaxLabelFontString"
    Public Const LinesYAxisMinMaxLabelForeColorString As String = "LinesYAxisMinMaxLabelForeColorString"
    Public Const LinesYAxisMinMaxLabelVisibleString As String = "LinesYAxisMinMaxLabelVisibleString"
    Public Const NbrCoeffString As String = "NbrCoeffString"
    Public Const NbrPolyFitsExtremaString As String = "NbrPolyFitsExtremaString"
    Public Const NbrPolyFitsString As String = "NbrPolyFitsString"
    Public Const ObsSetsString As String = "ObsSetsString"
    Public Const ParentWinCreationDateJDString As String = "ParentWinCreationDateJDString"
    Public Const PolyFitCoefString As String = "PolyFitCoefString"
    Public Const PolyFitCurveColorNameString As String = "PolyFitCurveColorNameString"
    Public Const PolyFitCurveSizeString As String = "PolyFitCurveSizeString"
    Public Const PolyFitExtremumCurveColorNameString As String = "PolyFitExtremumCurveColorNameString"
    Public Const PolyFitExtremumCurveSizeString As String = "PolyFitExtremumCurveSizeString"
    Public Const PolyFitExtremumExtTypeString As String = "PolyFitExtremumExtTypeString"
    Public Const PolyFitExtremumExtXErrorString As String = "PolyFitExtremumExtXErrorString"
    Public Const PolyFitExtremumExtXString As String = "PolyFitExtremumExtXString"
    Public Const PolyFitExtremumExtYString As String = "PolyFitExtremumExtYString"
    Public Const PolyFitExtremumNbrDataPointsString As String = "PolyFitExtremumNbrDataPointsString"
    Public Const PolyFitExtremumParentPolyFitKeyString As String = "PolyFitExtremumParentPolyFitKeyString"
    Public Const PolyFitExtremumString As String = "PolyFitExtremumString"
    Public Const PolyFitIsVisibleString As String = "PolyFitIsVisibleString"
    Public Const PolyFitJD0String As String = "PolyFitJD0String"
    Public Const PolyFitKeyString As String = "PolyFitKeyString"
    Public Const PolyFitNbrDataPointsString As String = "PolyFitNbrDataPointsString"
    Public Const PolyFitString As String = "PolyFitString"
    Public Const PolyFitsString As String = "PolyFitsString"
    Public Const PolyfitExtremumIsVisibleString As String = "PolyfitExtremumIsVisibleString"
    Public Const PolyfitHasExtremumString As String = "PolyfitHasExtremumString"
    Public Const ResidualsPolynomialDegreeString As String = "ResidualsPolynomialDegreeString"
    Public Const StickyNoteFormVisibleString As String = "StickyNoteFormVisibleString"
    Public Const StickyNoteHeightString As String = "StickyNoteHeightString"
    Public Const StickyNoteLeftString As String = "StickyNoteLeftString"
    Public Const StickyNotePanelColorString As String = "StickyNotePanelColorString"
    Public Const StickyNoteString As String = "StickyNoteString"
    Public Const StickyNoteTopString As String = "StickyNoteTopString"
    Public Const StickyNoteWidthString As String = "StickyNoteWidthString"
    Public Const TypeString As String = "TypeString"
    Public Const WinAAVSOContributorCountDictString As String = "WinAAVSOContributorCountDictString"
    Public Const WinAAVSOContributorDictJSONString As String = "WinAAVSOContributorDictJSONString"
    Public Const WinAAVSOContributorFormAllCheckBoxesSelectedString As String = "WinAAVSOContributorFormAllCheckBoxesSelectedString"
    Public Const WinAAVSOContributorFormColorCheckBoxValuesString As String = "WinAAVSOContributorFormColorCheckBoxValuesString"
    Public Const WinAAVSOContributorFormLeftString As String = "WinAAVSOContributorFormLeftString"
    Public Const WinAAVSOContributorFormNbrVisibleObssString As String = "WinAAVSOContributorFormNbrVisibleObssString"
    Public Const WinAAVSOContributorFormShowCheckBoxValuesString As String = "WinAAVSOContributorFormShowCheckBoxValuesString"
    Public Const WinAAVSOContributorFormTopString As String = "WinAAVSOContributorFormTopString"
    Public Const WinAAVSOContributorFormVisibleString As String = "WinAAVSOContributorFormVisibleString"
    Public Const WinBackColorString As String = "WinBackColorString"
    Public Const WinCreationDateJDString As String = "WinCreationDateJDString"
    Public Const WinDASCHLCFilters_AFLAGSString As String = "WinDASCHLCFilters_AFLAGSString"
    Public Const WinDASCHLCFilters_QFLAGSString As String = "WinDASCHLCFilters_QFLAGSString"
    Public Const WinExtremumCursorJDErrString As String = "WinExtremumCursorJDErrString"
    Public Const WinExtremumCursorJDString As String = "WinExtremumCursorJDString"
    Public Const WinExtremumCursorVisibleString As String = "WinExtremumCursorVisibleString"
    Public Const WinExtremumLineColorString As String = "WinExtremumLineColorString"
    Public Const WinExtremumLineStyleString As String = "WinExtremumLineStyleString"
    Public Const WinExtremumLineWidthString As String = "WinExtremumLineWidthString"
    Public Const WinGrayScaleObsString As String = "WinGrayScaleObsString"
    Public Const WinGridLineColorString As String = "WinGridLineColorString"
    Public Const WinGridLineLenXAxisString As String = "WinGridLineLenXAxisString"
    Public Const WinGridLineLenYAxisString As String = "WinGridLineLenYAxisString"
    Public Const WinGridLineStyleString As String = "WinGridLineStyleString"
    Public Const WinGridLineWidthString As String = "WinGridLineWidthString"
    Public Const WinHideInactiveDataString As String = "WinHideInactiveDataString"
    Public Const WinHideObsInfoCallOutString As String = "WinHideObsInfoCallOutString"
    Public Const WinHightString As String = "WinHightString"
    Public Const WinIsAAVSOLightCurveString As String = "WinIsAAVSOLightCurveString"
    Public Const WinIsAAVSOeffLightCurveString As String = "WinIsAAVSOeffLightCurveString"
    Public Const WinIsAIP4Win2LightCurveString As String = "WinIsAIP4Win2LightCurveString"
    Public Const WinIsASASSNLightCurveString As String = "WinIsASASSNLightCurveString"
    Public Const WinIsDASCHLightCurveString As String = "WinIsDASCHLightCurveString"
    Public Const WinIsGaiaAlertsLightCurveString As String = "WinIsGaiaAlertsLightCurveString"
    Public Const WinIsLPReportFileLightCurveString As String = "WinIsLPReportFileLightCurveString"
    Public Const WinLeftMarginCursorJDString As String = "WinLeftMarginCursorJDString"
    Public Const WinLeftMarginCursorVisibleString As String = "WinLeftMarginCursorVisibleString"
    Public Const WinLocationXString As String = "WinLocationXString"
    Public Const WinLocationYString As String = "WinLocationYString"
    Public Const WinMarginCursorLineColorString As String = "WinMarginCursorLineColorString"
    Public Const WinMarginCursorLineStyleString As String = "WinMarginCursorLineStyleString"
    Public Const WinMarginCursorLineWidthString As String = "WinMarginCursorLineWidthString"
    Public Const WinModelFunctionColorString As String = "WinModelFunctionColorString"
    Public Const WinModelFunctionStyleString As String = "WinModelFunctionStyleString"
    Public Const WinModelFunctionWidthString As String = "WinModelFunctionWidthString"
    Public Const WinMouseLabelFontString As String = "WinMouseLabelFontString"
    Public Const WinMouseLabelForeColorString As String = "WinMouseLabelForeColorString"
    Public Const WinMouseLabelVisibleString As String = "WinMouseLabelVisibleString"
    Public Const WinResidualsColorString As String = "WinResidualsColorString"
    Public Const WinResidualsWidthString As String = "WinResidualsWidthString"
    Public Const WinReverseYAxisString As String = "WinReverseYAxisString"
    Public Const WinRightMarginCursorJDString As String = "WinRightMarginCursorJDString"
    Public Const WinRightMarginCursorVisibleString As String = "WinRightMarginCursorVisibleString"
    Public Const WinScrollButtonsVisibleString As String = "WinScrollButtonsVisibleString"
    Public Const WinShowObsWinOptionsVisibleString As String = "WinShowObsWinOptionsVisibleString"
    Public Const WinStateString As String = "WinStateString"
    Public Const WinStickyNoteKeyString As String = "WinStickyNoteKeyString"
    Public Const WinString As String = "WinString"
    Public Const WinTitleLabelFontString As String = "WinTitleLabelFontString"
    Public Const WinTitleLabelForeColorString As String = "WinTitleLabelForeColorString"
    Public Const WinTitleLabelTextString As String = "WinTitleLabelTextString"
    Public Const WinTitleLabelVisibleString As String = "WinTitleLabelVisibleString"
    Public Const WinTrendlineColorString As String = "WinTrendlineColorString"
    Public Const WinTrendlineStyleString As String = "WinTrendlineStyleString"
    Public Const WinTrendlineWidthString As String = "WinTrendlineWidthString"
    Public Const WinWidthString As String = "WinWidthString"
    Public Const WinXAxisMaxOvershootValueString As String = "WinXAxisMaxOvershootValueString"
    Public Const WinXAxisMaxZoomValueString As String = "WinXAxisMaxZoomValueString"
    Public Const WinXAxisMinOvershootValueString As String = "WinXAxisMinOvershootValueString"
    Public Const WinXAxisMinZoomValueString As String = "WinXAxisMinZoomValueString"
    Public Const WinXAxisTitleLabelFontString As String = "WinXAxisTitleLabelFontString"
    Public Const WinXAxisTitleLabelForeColorString As String = "WinXAxisTitleLabelForeColorString"
    Public Const WinXAxisTitleLabelPrefixString As String = "WinXAxisTitleLabelPrefixString"
    Public Const WinYAxisMaxOvershootValueString As String = "WinYAxisMaxOvershootValueString"
    Public Const WinYAxisMaxZoomValueString As String = "WinYAxisMaxZoomValueString"
    Public Const WinYAxisMinOvershootValueString As String = "WinYAxisMinOvershootValueString"
    Public Const WinYAxisMinZoomValueString As String = "WinYAxisMinZoomValueString"
    Public Const WinYAxisTitleLabelFontString As String = "WinYAxisTitleLabelFontString"
    Public Const WinYAxisTitleLabelForeColorString As String = "WinYAxisTitleLabelForeColorString"
    Public Const WinYAxisTitleLabelPrefixString As String = "WinYAxisTitleLabelPrefixString"
    Public Const WinZoomModeString As String = "WinZoomModeString"
    Public Const StickyNoteRTBColorString As String = "SN_RTBColor"
    Public Const StickyNoteExt As String = ".rtf"
    Public Const ObsWinLayoutAsciiFile As String = "\ObsWinLayout.xml"
    Public Const csObsSet As String = "ObsSet"
    Public Const csPerWin As String = "PerWin"
    Public Const csPhaseWin As String = "PhaseWin"
    Public Const csWwzPerWin As String = "WWZPerWin"
    Public Const sNone As String = "0"
    Private Const ASASGradeScheme As String = "ASAS"


    ''' <summary>
    ''' Keys of the layout readers in ObsWindow.LayoutLoad.vb: the same keys as the writers' named constants;
    ''' the ASAS, LOWESS and period-window keys are their own names.
    ''' </summary>
    Public Class LayoutItemNames
        Public Const Empty As String = gNodeRoot
        Public Const ObsWinColor As String = WinBackColorString
        Public Const TitleLabelVisible As String = WinTitleLabelVisibleString
        Public Const TitleLabelFont As String = WinTitleLabelFontString
        Public Const TitleLabelColor As String = WinTitleLabelForeColorString
        Public Const XAxisTitleLabelVisible As String = LinesXAxisMinMaxLabelVisibleString
        Public Const XAxisTitleLabelFont As String = LinesXAxisMinMaxLabelFontString
        Public Const XAxisTitleLabelColor As String = LinesXAxisMinMaxLabelForeColorString
        Public Const YAxisTitleLabelVisible As String = LinesYAxisMinMaxLabelVisibleString
        Public Const YAxisTitleLabelFont As String = LinesYAxisMinMaxLabelFontString
        Public Const YAxisTitleLabelColor As String = LinesYAxisMinMaxLabelForeColorString
        Public Const MouseLabelVisible As String = WinMouseLabelVisibleString
        Public Const MouseLabelFont As String = WinMouseLabelFontString
        Public Const MouseLabelColor As String = WinMouseLabelForeColorString
        Public Const ZoomMode As String = WinZoomModeString
        Public Const ObsWinHideInactiveData As String = WinHideInactiveDataString
        Public Const HideObsInfoCallOut As String = WinHideObsInfoCallOutString
        Public Const ObsChartToolBarVisible As String = WinShowObsWinOptionsVisibleString
        Public Const ReverseYAxis As String = WinReverseYAxisString
        Public Const GridColor As String = WinGridLineColorString
        Public Const GridLengthXAxis As String = WinGridLineLenXAxisString
        Public Const GridLengthYAxis As String = WinGridLineLenYAxisString
        Public Const GridLineWidth As String = WinGridLineWidthString
        Public Const GridLineStyle As String = WinGridLineStyleString
        Public Const MarginCursorColor As String = WinMarginCursorLineColorString
        Public Const MarginCursorLineWidth As String = WinMarginCursorLineWidthString
        Public Const MarginCursorLineStyle As String = WinMarginCursorLineStyleString
        Public Const ExtremumColor As String = WinExtremumLineColorString
        Public Const ExtremumLineWidth As String = WinExtremumLineWidthString
        Public Const ExtremumLineStyle As String = WinExtremumLineStyleString
        Public Const TrendlineColor As String = WinTrendlineColorString
        Public Const TrendlineLineWidth As String = WinTrendlineWidthString
        Public Const TrendlineLineStyle As String = WinTrendlineStyleString
        Public Const AAVSOBandsHeader As String = AAVSOcCurveFormListJSONString
        Public Const AAVSOBandsForm_Visible As String = AAVSOcCurveFormVisibleString
        Public Const AAVSOBandsDLeft As String = AAVSOcCurveFormLeftString
        Public Const AAVSOBandsDTop As String = AAVSOcCurveFormTopString
        Public Const AAVSOContributorsDict_Length As String = WinAAVSOContributorCountDictString
        Public Const AAVSOContributorsDict As String = WinAAVSOContributorDictJSONString
        Public Const AAVSOContributorsForm_Visible As String = WinAAVSOContributorFormVisibleString
        Public Const AAVSOSkipContributorsFormCreationUponOpenLayout As String = WinAAVSOContributorFormAllCheckBoxesSelectedString
        Public Const AAVSOContributorsDLeft As String = WinAAVSOContributorFormLeftString
        Public Const AAVSOContributorsDTop As String = WinAAVSOContributorFormTopString
        Public Const AAVSOContributorsDTotalVisibleObs As String = WinAAVSOContributorFormNbrVisibleObssString
        Public Const AAVSOContributorsDShowCheckBoxes As String = WinAAVSOContributorFormShowCheckBoxValuesString
        Public Const AAVSOContributorsDHighlightCheckBoxes As String = WinAAVSOContributorFormColorCheckBoxValuesString
        Public Const ASASFilterCount As String = "ASASFilterCount"
        Public Const ASASFilterNameArr As String = "ASASFilterNameArr"
        Public Const ASASFilterVisibilityArr As String = "ASASFilterVisibilityArr"
        Public Const ASASGradeColorAA As String = "ASASGradeColorAA"
        Public Const ASASGradeColora As String = "ASASGradeColora"
        Public Const ASASGradeColorb As String = "ASASGradeColorb"
        Public Const ASASGradeColorc As String = "ASASGradeColorc"
        Public Const ASASGradeVisibilityAA As String = "ASASGradeVisibilityAA"
        Public Const ASASGradeVisibilitya As String = "ASASGradeVisibilitya"
        Public Const ASASGradeVisibilityb As String = "ASASGradeVisibilityb"
        Public Const ASASGradeVisibilityc As String = "ASASGradeVisibilityc"
        Public Const Lowess_CurveColor As String = "Lowess_CurveColor"
        Public Const Lowess_CurveSize As String = "Lowess_CurveSize"
        Public Const Lowess_DataLength As String = "Lowess_DataLength"
        Public Const Lowess_EnvelopeStdDev As String = "Lowess_EnvelopeStdDev"
        Public Const Lowess_EnvelopeWidth As String = "Lowess_EnvelopeWidth"
        Public Const Lowess_FitIsVisible As String = "Lowess_FitIsVisible"
        Public Const Lowess_Iterations As String = "Lowess_Iterations"
        Public Const Lowess_Outliers As String = "Lowess_Outliers"
        Public Const Lowess_OutliersDeactivated As String = "Lowess_OutliersDeactivated"
        Public Const Lowess_OutliersVisible As String = "Lowess_OutliersVisible"
        Public Const Lowess_Residuals As String = "Lowess_Residuals"
        Public Const Lowess_Smoothing As String = "Lowess_Smoothing"
        Public Const Lowess_Weights As String = "Lowess_Weights"
        Public Const Lowess_Y As String = "Lowess_Y"
        Public Const Lowess_Ysmoothed As String = "Lowess_Ysmoothed"
        Public Const Lowess_x As String = "Lowess_x"
        Public Const PerWinCount As String = "PerWinCount"
        Public Const PerWinIs3DWWZ As String = "PerWinIs3DWWZ"
        Public Const PerWinSection As String = "PerWinSection"
        Public Const PerWinSubSection As String = "PerWinSubSection"
    End Class

    ''' <summary>
    ''' A polynomial fitted to the observations between JDActiveMin and JDActiveMax; Coef are the
    ''' coefficients (lowest order first) of the polynomial in (JD - JD0).
    ''' </summary>
    Public Class PolyFit
        Public Key As String
        Public Coef As New List(Of Double)
        Public JD0 As Double
        Public JDActiveMin As Double
        Public JDActiveMax As Double
        Public CurveSize As Single = 2
        Public CurveColorName As String = Color.Red.Name
        Public IsVisible As Boolean = True
        Public HasExtremum As Boolean
        Public NbrDataPoints As Short

        ''' <summary>
        ''' The turning point of the curve between JDActiveMin and JDActiveMax, with a jackknife
        ''' error from refits of the fitted Points (JD - JD0, value) leaving out one point each;
        ''' Nothing when the slope does not change sign there.
        ''' </summary>
        Public Function FindExtremum(Points As List(Of PointF)) As PolyFitExtremum
            Dim X As Double = TurningPoint(Coef)
            If Double.IsNaN(X) Then Return Nothing
            Dim Fitter As New PolynomialFit
            Dim Xs As New List(Of Double)
            For i As Integer = 0 To Points.Count - 1
                Dim Rest As New List(Of PointF)(Points)
                Rest.RemoveAt(i)
                Dim C As List(Of Double) = Fitter.PolynomialLeastSquaresFit(Rest, Coef.Count - 1)
                Dim Xi As Double = If(IsNothing(C), Double.NaN, TurningPoint(C))
                If Not Double.IsNaN(Xi) Then Xs.Add(Xi)
            Next
            Dim Mean As Double = If(Xs.Count = 0, 0, Xs.Average)
            Dim Err As Double = If(Xs.Count < 2, 0, Math.Sqrt((Xs.Count - 1) / Xs.Count * Xs.Sum(Function(v) (v - Mean) ^ 2)))
            Return New PolyFitExtremum With {.ParentPolyFitKey = Key, .ExtType = If(Slope(Coef, X, 2) > 0, "Minimum", "Maximum"),
                .ExtX = JD0 + X, .ExtXError = Err, .ExtY = Fitter.Polynomial(Coef, X), .NbrDataPoints = NbrDataPoints}
        End Function

        ''' <summary>The first sign change of the slope of C within the active range, in JD - JD0.</summary>
        Private Function TurningPoint(C As List(Of Double)) As Double
            Const Steps As Integer = 200
            Dim Lo As Double = JDActiveMin - JD0, Hi As Double = JDActiveMax - JD0
            For k As Integer = 0 To Steps - 1
                Dim A As Double = Lo + (Hi - Lo) * k / Steps, B As Double = Lo + (Hi - Lo) * (k + 1) / Steps
                If Math.Sign(Slope(C, A, 1)) * Math.Sign(Slope(C, B, 1)) > 0 Then Continue For
                For Iter As Integer = 1 To 60
                    Dim M As Double = (A + B) / 2
                    If Math.Sign(Slope(C, A, 1)) * Math.Sign(Slope(C, M, 1)) <= 0 Then B = M Else A = M
                Next
                Return (A + B) / 2
            Next
            Return Double.NaN
        End Function

        ''' <summary>The first (Order 1) or second (Order 2) derivative of the polynomial C at x.</summary>
        Private Shared Function Slope(C As List(Of Double), x As Double, Order As Integer) As Double
            Dim Sum As Double = 0
            For k As Integer = Order To C.Count - 1
                Sum += C(k) * If(Order = 1, k, k * (k - 1)) * x ^ (k - Order)
            Next
            Return Sum
        End Function

    End Class

    ''' <summary>
    ''' The extremum (ExtType: maximum or minimum) of a PolyFit at ExtX ± ExtXError with value ExtY.
    ''' </summary>
    Public Class PolyFitExtremum
        Public ParentPolyFitKey As String
        Public ExtType As String
        Public ExtX As Double
        Public ExtXError As Double
        Public ExtY As Double
        Public CurveSize As Integer = 1
        Public CurveColorName As String = Color.Blue.Name
        Public IsVisible As Boolean = True
        Public NbrDataPoints As Short
    End Class

#Region "Layout helpers"

    Private Function FontToString(TheFont As Font) As String
        Return New FontConverter().ConvertToInvariantString(TheFont)
    End Function

    ''' <summary>
    ''' The line style as its number, which the readers turn back with IntToDashStyle.
    ''' </summary>
    Private Function DashStyleToString(Style As DataVisualization.Charting.ChartDashStyle) As String
        Return CInt(Style).ToString
    End Function

    Private Function IntToDashStyle(Value As Integer) As DataVisualization.Charting.ChartDashStyle
        Return CType(Value, DataVisualization.Charting.ChartDashStyle)
    End Function

    ''' <summary>
    ''' Arrays and lists are stored as JSON (e.g. [1.5,2.0]) and read back with ReadLnLayoutArr.
    ''' </summary>
    Private Function GetArrayString(Values As Object) As String
        Return Newtonsoft.Json.JsonConvert.SerializeObject(Values)
    End Function

    Private Sub ReadLnLayoutArr(Of T)(Data As String, ByRef Values() As T)
        Values = Newtonsoft.Json.JsonConvert.DeserializeObject(Of T())(Data)
    End Sub

    Private Function StringToBooleanArr(Data As String) As List(Of AAVSOContributorsForm.ObsCodeCheckBoxValue)
        Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of AAVSOContributorsForm.ObsCodeCheckBoxValue))(Data)
    End Function

    Private Function convstringtobooleanlist(Data As String) As List(Of Boolean)
        Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Boolean))(Data)
    End Function

    Private Function LimitNumber(MinValue As Integer, Value As Integer) As Integer
        Return Math.Max(MinValue, Value)
    End Function

    Private Function LimitFormWidth(Width As Integer) As Integer
        Return Math.Min(Width, Screen.PrimaryScreen.WorkingArea.Width)
    End Function

    Private Function LimitFormHeight(Height As Integer) As Integer
        Return Math.Min(Height, Screen.PrimaryScreen.WorkingArea.Height)
    End Function

    ''' <summary>
    ''' The layout archive (.pml) of a layout document: the document is the archive's name with ".xml"
    ''' in place of ".pml", so the sticky notes are kept in the layout file itself.
    ''' </summary>
    Private Function GetZipFilePath(LayoutFile As String) As String
        Return IO.Path.ChangeExtension(LayoutFile, ".pml")
    End Function

    ''' <summary>
    ''' Recomputes GrayScaleObs: set when the window holds a binned set.
    ''' </summary>
    Private Sub DetermineGrayScaleObsWinFlag()
        GrayScaleObs = ObsSets.Any(Function(s) s.IsBinnedObsSet)
    End Sub

#End Region

#Region "Layout: parts without their own section"

    ''' <summary>
    ''' Reads the keys of SaveAAVSOBandsInfo; the band selection is applied after the sets are read.
    ''' </summary>
    Private Sub ReadObs_Layout()
        LoadLayoutAAVSOBandsFormSpecific()
        PendingAAVSOBandsLayout = AAVSOBandsLayoutHeader
    End Sub

    ''' <summary>
    ''' Read back by LoadLayoutASASSNSpecific.
    ''' </summary>
    Private Sub SaveLayoutASASSNSpecific()
        On Error Resume Next
        With Belreno.LayoutFileWriter
            Dim n As Integer = 0
            If Not IsNothing(ASASFilterNames) Then n = ASASFilterNames.Length
            .WriteXmValue(LayoutItemNames.ASASFilterCount, n)
            If n > 0 Then
                .WriteXmValue(LayoutItemNames.ASASFilterNameArr, GetArrayString(ASASFilterNames))
                .WriteXmValue(LayoutItemNames.ASASFilterVisibilityArr, If(IsNothing(ASASFilterVisibility), "", GetArrayString(ASASFilterVisibility)))
            End If
            .WriteXmValue(LayoutItemNames.ASASGradeVisibilityAA, ASASGradesVisible(0))
            .WriteXmValue(LayoutItemNames.ASASGradeVisibilitya, ASASGradesVisible(1))
            .WriteXmValue(LayoutItemNames.ASASGradeVisibilityb, ASASGradesVisible(2))
            .WriteXmValue(LayoutItemNames.ASASGradeVisibilityc, ASASGradesVisible(3))
            .WriteXmValue(LayoutItemNames.ASASGradeColorAA, Belreno.CM.ColorToHex(ASASGradesColors(0)))
            .WriteXmValue(LayoutItemNames.ASASGradeColora, Belreno.CM.ColorToHex(ASASGradesColors(1)))
            .WriteXmValue(LayoutItemNames.ASASGradeColorb, Belreno.CM.ColorToHex(ASASGradesColors(2)))
            .WriteXmValue(LayoutItemNames.ASASGradeColorc, Belreno.CM.ColorToHex(ASASGradesColors(3)))
        End With
    End Sub

    ''' <summary>
    ''' Read back by LoadLayoutLowessFitSpecific; the length written is the arrays' upper bound.
    ''' </summary>
    Private Sub SaveLayoutLowessFitSpecific()
        On Error Resume Next
        With Belreno.LayoutFileWriter
            Dim Visible As Boolean = Lowess_FitIsVisible AndAlso Not IsNothing(Lowess_X)
            .WriteXmValue(LayoutItemNames.Lowess_FitIsVisible, Visible)
            If Not Visible Then Exit Sub
            .WriteXmValue(LayoutItemNames.Lowess_DataLength, Lowess_X.Length - 1)
            .WriteXmValue(LayoutItemNames.Lowess_x, GetArrayString(Lowess_X))
            .WriteXmValue(LayoutItemNames.Lowess_Y, GetArrayString(Lowess_Y))
            .WriteXmValue(LayoutItemNames.Lowess_Ysmoothed, GetArrayString(Lowess_Ysmoothed))
            .WriteXmValue(LayoutItemNames.Lowess_Weights, GetArrayString(Lowess_Weights))
            .WriteXmValue(LayoutItemNames.Lowess_Residuals, GetArrayString(Lowess_Residuals))
            .WriteXmValue(LayoutItemNames.Lowess_Outliers, If(IsNothing(Lowess_Outliers), "", GetArrayString(Lowess_Outliers)))
            .WriteXmValue(LayoutItemNames.Lowess_Smoothing, Lowess_Parameters.Smoothing)
            .WriteXmValue(LayoutItemNames.Lowess_Iterations, Lowess_Parameters.Iterations)
            .WriteXmValue(LayoutItemNames.Lowess_CurveSize, Lowess_Parameters.CurveSize)
            .WriteXmValue(LayoutItemNames.Lowess_CurveColor, Lowess_Parameters.CurveColor.Name)
            .WriteXmValue(LayoutItemNames.Lowess_EnvelopeWidth, Lowess_Parameters.EnvelopeWidth)
            .WriteXmValue(LayoutItemNames.Lowess_EnvelopeStdDev, Lowess_Parameters.EnvelopeStdDev)
            .WriteXmValue(LayoutItemNames.Lowess_OutliersVisible, Lowess_Parameters.OutliersVisible)
            .WriteXmValue(LayoutItemNames.Lowess_OutliersDeactivated, Lowess_Parameters.OutliersDeactivated)
        End With
    End Sub

    ''' <summary>
    ''' The period windows of this window, read back by LoadLayoutPerWindows; each window writes
    ''' its own values into its subsection.
    ''' </summary>
    Private Sub SaveLayoutPerWindows(ByVal Index As Integer)
        Try
            With Belreno.LayoutFileWriter
                .WriteStartNode(LayoutItemNames.PerWinSection & CStr(Index))
                .WriteXmValue(LayoutItemNames.PerWinCount, PerWins.Count)
                For i As Integer = 1 To PerWins.Count
                    .WriteStartNode(LayoutItemNames.PerWinSubSection & CStr(Index) & "_" & CStr(i))
                    .WriteXmValue(LayoutItemNames.PerWinIs3DWWZ, PerWins(i - 1).Is3DWWZPerWin)
                    PerWins(i - 1).SaveLayoutPerWin(Index)
                    .WriteEndNode()
                Next
                .WriteEndNode()
            End With
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

#End Region

End Class
