' Holds the data behind one observation window: its ObsSets, flags for the light-curve source,
' axis overshoot and zoom limits, fits, LOWESS arrays and the period and phase windows it creates.
' ObsSetAdd gives each set a fresh key, makes this window its parent, pushes it into the form's
' chart and marks the window changed, except while LoadLayoutOngoing is set. The child-window
' creators show a wait cursor and raise a "creation ongoing" flag around construction, and clear
' both on the normal path and in the Catch. The aggregate getters fold Min, Max, sums or
' concatenation over every ObsSet in list order. Option Compare Text makes the string equality
' tests here, such as key matching in ObsSetDelete, ignore case.
Option Compare Text

Imports System.ComponentModel
Imports Accord.Math
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports OxyPlot.WindowsForms
Imports Belreno.ObsWindow
Imports Belreno.PhaseWindow
Imports Belreno.PerWindow
Imports Belreno.SavGolFilter
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Windows.Forms

Partial Public Class ObsWindow


    'ObsWindow Attributes

    'OBS - Form and essential data 
    Public ObsWinForm As ObsWindowForm      'ObsWindow: Reference to corresponding form
    ''' <summary>
    ''' Copied from the form's Text by SetObsWinForm at the moment of that call; later changes to
    ''' the form's Text do not update it.
    ''' </summary>
    Public Key As String                    'ObsWindow: Unique Identifier
    Public CreationDateJD As Double         'Creation date of ObsWindow

    'OBS - Child window relations
    Public ParentObsWinCreationDateJD As Double 'Needed when saving ObsWindows to file, when the original ObsWindow was already closed.... needed for situation resolving (null)
    Public ResidualsPolynomialDegree As Integer '1=Linear, 2=Parabolic, 3=Cubic, 4=Quartic, 5=Quintic...

    ' OBS - Observations (contained in ObsSets)
    Public ObsSets As New List(Of ObsSet)
    ''' <summary>
    ''' Counts added sets: incremented by ObsSetAdd and decremented by ObsSetDelete only when a
    ''' matching key is found. Keys are not built from it; ObsSetAdd searches for its own suffix.
    ''' </summary>
    Public ObsSetCounter As Integer

    'OBS - xy-Plot attributes (related/overlapping with ObsWinForm xy-Plot-Attributes)
    Public XAxisMinOvershootValue As Double
    Public XAxisMaxOvershootValue As Double
    Public YAxisMinOvershootValue As Double
    Public YAxisMaxOvershootValue As Double

    ''' <summary>
    ''' Copied one to one from a donor window by CloneParametersToObsWindow, together with the
    ''' overshoot values above.
    ''' </summary>
    Public XAxisMinZoomValue As Double
    Public XAxisMaxZoomValue As Double
    Public YAxisMinZoomValue As Double
    Public YAxisMaxZoomValue As Double
    Public ZoomMode As Boolean

    Public CircularWaitCursorCanceled As Boolean = False

    'OBS - AAVSOs online database
    Public IsAAVSOLightCurve As Boolean = False

    'OBS - ASAS online database
    Public IsASASSNLightCurve As Boolean = False
    Public IsAIP4Win2LightCurve As Boolean = False
    Public IsAAVSOeffLightCurve As Boolean = False
    Public IsDASCHLightCurve As Boolean = False
    Public IsGaiaAlertsLightCurve As Boolean = False
    Public IsLPReportFileLightCurve As Boolean = False
    Public LPReportFile As String

    Public ASASFilterNames() As String
    Public ASASFilterVisibility() As FilterNameVisibility
    ''' <summary>
    ''' Upper bound 3 gives four entries, indices 0 to 3, all False until set or replaced by a
    ''' donor's copy.
    ''' </summary>
    Public ASASGradesVisible(3) As Boolean
    Public ASASGradesColors(3) As Color
    Public DASCH_AFLAGS_Filter As String = sNone
    Public DASCH_QFLAGS_Filter As String = sNone

    'OBS - Grayscale 4 binned observations (without longer valid error-bars)
    Public GrayScaleObs As Boolean

    'OBS - Polynomial fits 
    Public PolyFits As New List(Of PolyFit)
    Public PolyFitsExtrema As New List(Of PolyFitExtremum)

    'OBS - PerWindow relations
    Public PerWins As New List(Of PerWindow)
    Public PhaseWins As New List(Of PhaseWindow)
    ''' <summary>
    ''' PerWinCounter is shared by PerWindowFormCreateNew and WWZPerWindowFormCreateNew, so both
    ''' form kinds draw numbers from one sequence; neither counter is decremented anywhere in this
    ''' class.
    ''' </summary>
    Public PerWinCounter As Integer = 0
    Public PhaseWinCounter As Integer = 0
    ''' <summary>
    ''' True only while a child window is being built; each creator sets it before construction and
    ''' resets it to False on both the normal path and the exception path.
    ''' </summary>
    Public CreationNewPerWinOngoing As Boolean = False
    Public CreationNewPhaseWinOngoing As Boolean = False

    'OBS - Layout-Saving-Handling
    Dim AnyFormObjectChanged As Boolean = False

    'LOWESS
    Public Lowess_FitIsVisible As Boolean = False
    Public Lowess_X() As Double
    Public Lowess_Y() As Double
    Public Lowess_Ysmoothed() As Double
    Public Lowess_Weights() As Double
    Public Lowess_Residuals() As Double
    Public Lowess_Outliers() As Boolean
    Public Lowess_Parameters As LowessParameters

    'AAVSO Contributor
    Public AAVSOContributorsDict As New Dictionary(Of String, AAVSOcontributor)

    ''' <summary>
    ''' While True, ObsSetAdd and the child-window creators skip ObsWindowSetToChanged, so
    ''' rebuilding a window from a saved layout does not count as an unsaved edit. ObsSetDelete
    ''' marks the window changed regardless.
    ''' </summary>
    Public LoadLayoutOngoing As Boolean = False

    Private LastFilePath As String


    ' AnyFormObjectChanged

    Public Sub ObsWindowSetToChanged()
        ' Set after every ObsSet deletion and, outside layout loading, after every ObsSet add and
        ' child-window creation; only ObsWindowSetToNotChanged clears it again.
        AnyFormObjectChanged = True
    End Sub

    Public Sub ObsWindowSetToNotChanged()
        AnyFormObjectChanged = False
    End Sub

    ''' <summary>
    ''' Reports whether the window holds edits made since the flag was last cleared.
    ''' </summary>
    Public Function IsChanged() As Boolean
        Return AnyFormObjectChanged
    End Function


    ' CloneParametersToObsWindow

    'To be used, when a ObsWindow is loaded from a file

    Public Sub CloneParametersToObsWindow(DonorObsWin As ObsWindow)

        ' The whole copy sits in one Try with an empty Catch, so a failure partway through keeps
        ' whatever was already copied, leaves the rest at this window's values, and logs nothing.
        Try
            For Each tObsSet In DonorObsWin.ObsSets
                Dim NewObsSet As New ObsSet
                ' Clone returns Object, so the copy is cast back to ObsSet. ObsSetAdd then gives
                ' the copy a new key valid in this window, so donor keys are not kept.
                NewObsSet = CType(tObsSet.Clone(), ObsSet)
                NewObsSet.ParentObsWin = Me                             'Set reference to parent
                ObsSetAdd(NewObsSet)                                    'Add ObsSet also to ObsWinForm
            Next

            IsAAVSOLightCurve = DonorObsWin.IsAAVSOLightCurve

            IsASASSNLightCurve = DonorObsWin.IsASASSNLightCurve
            IsDASCHLightCurve = DonorObsWin.IsDASCHLightCurve
            IsAIP4Win2LightCurve = DonorObsWin.IsAIP4Win2LightCurve
            IsAAVSOeffLightCurve = DonorObsWin.IsAAVSOeffLightCurve
            IsLPReportFileLightCurve = DonorObsWin.IsLPReportFileLightCurve

            XAxisMinOvershootValue = DonorObsWin.XAxisMinOvershootValue
            XAxisMaxOvershootValue = DonorObsWin.XAxisMaxOvershootValue
            YAxisMinOvershootValue = DonorObsWin.YAxisMinOvershootValue
            YAxisMaxOvershootValue = DonorObsWin.YAxisMaxOvershootValue

            XAxisMinZoomValue = DonorObsWin.XAxisMinZoomValue
            XAxisMaxZoomValue = DonorObsWin.XAxisMaxZoomValue
            YAxisMinZoomValue = DonorObsWin.YAxisMinZoomValue
            YAxisMaxZoomValue = DonorObsWin.YAxisMaxZoomValue

            ' Array Clone gives this window its own array with the same elements. When the donor's
            ' array is Nothing, this window's existing array is left untouched.
            If Not IsNothing(DonorObsWin.ASASFilterNames) Then
                ASASFilterNames = DonorObsWin.ASASFilterNames.Clone()
            End If

            If Not IsNothing(DonorObsWin.ASASFilterVisibility) Then
                ASASFilterVisibility = DonorObsWin.ASASFilterVisibility.Clone()
            End If

            If Not IsNothing(DonorObsWin.ASASGradesVisible) Then
                ASASGradesVisible = DonorObsWin.ASASGradesVisible.Clone()
            End If

            If Not IsNothing(DonorObsWin.ASASGradesColors) Then
                ASASGradesColors = DonorObsWin.ASASGradesColors.Clone()
            End If


            GrayScaleObs = DonorObsWin.GrayScaleObs

            If Not IsNothing(DonorObsWin.AAVSOContributorsDict) Then
                ' Builds a new dictionary from the donor's entries, so adding or removing entries
                ' here later does not change the donor's dictionary.
                Me.AAVSOContributorsDict = DonorObsWin.AAVSOContributorsDict.Select(Function(x) x).ToDictionary(Function(p) p.Key, Function(p) p.Value)
            End If
        Catch Ex As Exception

        End Try
    End Sub


    ' Me.ObsWinForm (settings owner)

    Public Sub SetObsWinForm(cObsWinForm As ObsWindowForm)
        ObsWinForm = cObsWinForm
        Key = cObsWinForm.Text
    End Sub


    ' Me.ObsSets

    Public Sub ObsSetAdd(ByRef NewObsSet As ObsSet, Description As String, Observer As String, MagColor As Color, MagDotSize As Short, MagErrorColor As Color, MagErrorBarVisible As Boolean, HelioCorrected As Boolean)
        ' Sets the display and correction properties, then delegates to the single-argument
        ' overload for key, parent and chart handling. Exceptions here are swallowed without
        ' logging, while the inner overload logs its own.
        Try
            NewObsSet.ParentObsWin = Me
            NewObsSet.Description = Description
            NewObsSet.Observer = Observer
            NewObsSet.MarkerColor = MagColor
            NewObsSet.MarkerSize = MagDotSize
            NewObsSet.HeliocentricCorrected = HelioCorrected
            NewObsSet.MagErrorColor = MagErrorColor
            NewObsSet.MagErrorVisible = MagErrorBarVisible

            ObsSetAdd(NewObsSet)                    'Add ObsSet also to ObsWinForm
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ObsSetAdd(NewObsSet As ObsSet)
        ' This local Key hides the window's Key field for the rest of the method.
        Dim Key As String = Nothing
        Try
            Dim Success As Boolean = False
            Dim NumExt As Integer = 0

            ' Incremented before the key search, so it has already grown if a later step throws.
            ObsSetCounter += 1
            ' Tries suffixes 1, 2, 3 and so on, and stops at the first key that
            ' CheckObsSetKeyIsValid accepts. For example, if "1" and "2" are rejected and "3"
            ' accepted, the key is csObsSet followed by "3". Trim turns the integer into text
            ' without a leading space.
            Do Until Success
                NumExt += 1
                Key = csObsSet & Trim(NumExt)
                Success = CheckObsSetKeyIsValid(Key)
            Loop

            ' Parent and key are set before the set is added to the list and handed to the form's
            ' chart, so both receive it with its final key.
            NewObsSet.ParentObsWin = Me
            NewObsSet.Key = Key
            ObsSets.Add(NewObsSet)                  'Add ObsSet to ObsWin
            ObsWinForm.PropagateObsSetChangesInOChart(NewObsSet)   'Add ObsSet also to ObsWinForm
            DetermineGrayScaleObsWinFlag()
            If Not LoadLayoutOngoing Then ObsWindowSetToChanged()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' The loop clears only the first set whose key matches. RemoveAll then removes every match.
    ''' Under Option Compare Text both comparisons ignore case. An unknown key clears nothing and
    ''' leaves the counter unchanged, yet the method still returns True and marks the window
    ''' changed. It returns False only when an exception occurs.
    ''' </summary>
    Public Function ObsSetDelete(Key As String) As Boolean
        Try
            For Each tObsSet In ObsSets
                If tObsSet.Key = Key Then
                    tObsSet.ClearAll()
                    ObsSetCounter -= 1
                    Exit For
                End If
            Next
            If ObsSets.Count > 0 Then
                ObsSets.RemoveAll(Function(x) x.Key = Key)
            End If

            'check again, if there are any remaining binned ObsSets in ObsWin...
            Dim AnyBinnedObsSet As Boolean = False
            For Each tObsSet In ObsSets
                If tObsSet.IsBinnedObsSet Then
                    AnyBinnedObsSet = True
                    Exit For
                End If
            Next
            ' GrayScaleObs is recomputed from the remaining sets: True if any of them is binned,
            ' False when none is or when the list is empty.
            GrayScaleObs = AnyBinnedObsSet

            DetermineGrayScaleObsWinFlag()
            ObsWindowSetToChanged()
            Return True
        Catch ex As Exception
            LogException(ex, False)
            Return False
        End Try
    End Function


    ' Me.PerWins

    Public Function PerWinCreateNew(LoadDefaults As Boolean) As PerWindow
        Try
            ' Every exit path, the Catch included, calls set_wait_cursor(False) to close this
            ' set_wait_cursor(True).
            set_wait_cursor(True)

            CreationNewPerWinOngoing = True         'Needed to avoid LoadLayoutLater() in PerWindow.Initiate()
            Dim NewPerWin As New PerWindow
            If LoadDefaults Then
                NewPerWin.LoadDefaultParameters()
            End If
            ' Only the PerWindow object is created and stored here. A form is attached later
            ' through SetPerWinForm by PerWindowFormCreateNew or WWZPerWindowFormCreateNew. After
            ' an exception the method returns Nothing, whether or not the window was already
            ' added.
            PerWins.Add(NewPerWin)
            CreationNewPerWinOngoing = False

            set_wait_cursor(False)
            If Not LoadLayoutOngoing Then ObsWindowSetToChanged()
            Return NewPerWin
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
            CreationNewPerWinOngoing = False
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same sequence as PerWinCreateNew, applied to PhaseWins and its own ongoing flag; no form is
    ''' attached here.
    ''' </summary>
    Public Function PhaseWinCreateNew(LoadDefaults As Boolean) As PhaseWindow
        Try
            set_wait_cursor(True)

            CreationNewPhaseWinOngoing = True       'Needed to avoid LoadLayoutLater() in PhaseWindow.Initiate()

            Dim NewPhaseWin As New PhaseWindow
            If LoadDefaults Then
                NewPhaseWin.LoadDefaultParameters()
            End If
            PhaseWins.Add(NewPhaseWin)
            CreationNewPhaseWinOngoing = False

            set_wait_cursor(False)
            If Not LoadLayoutOngoing Then ObsWindowSetToChanged()
            Return NewPhaseWin
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
            CreationNewPhaseWinOngoing = False
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the form for an existing PerWindow, links the two both ways, and only then loads
    ''' defaults, so the defaults apply to a window that already has its form.
    ''' </summary>
    Public Function PerWindowFormCreateNew(NewPerWin As PerWindow, Optional LoadDefaults As Boolean = False) As PerWindowForm
        Try
            set_wait_cursor(True)
            CreationNewPerWinOngoing = True         'Needed to avoid LoadLayoutLater() in PerWindow.Initiate()
            Dim NewPerWinForm As New PerWindowForm
            ' The counter rises before the key is built, so the first form created is titled
            ' csPerWin followed by "1". The title doubles as the form's key.
            PerWinCounter += 1
            Dim Key As String = csPerWin & Trim(PerWinCounter)

            NewPerWinForm.Text = Key
            ' Belreno serves as the MDI container, so the new form opens inside the main window.
            NewPerWinForm.MdiParent = Belreno
            NewPerWinForm.ParentPerWin = NewPerWin
            NewPerWinForm.XAxisTitleLabel.Visible = True                 'Set's default value for XAxisTitle
            NewPerWinForm.YAxisTitleLabel.Visible = True

            NewPerWin.SetPerWinForm(NewPerWinForm)
            If LoadDefaults Then
                NewPerWin.LoadDefaultParameters()
            End If

            CreationNewPerWinOngoing = False
            If Not LoadLayoutOngoing Then ObsWindowSetToChanged()
            set_wait_cursor(False)
            Return NewPerWinForm
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
            CreationNewPerWinOngoing = False
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Mirrors PerWindowFormCreateNew for phase windows, using PhaseWinCounter and csPhaseWin for
    ''' the title.
    ''' </summary>
    Public Function PhaseWindowFormCreateNew(NewPhaseWin As PhaseWindow, Optional LoadDefaults As Boolean = False) As PhaseWindowForm
        Try
            set_wait_cursor(True)
            CreationNewPhaseWinOngoing = True   'Needed to avoid LoadLayoutLater() in PhaseWindow.Initiate()

            Dim NewPhaseWinForm As New PhaseWindowForm
            PhaseWinCounter += 1
            Dim Key As String = csPhaseWin & Trim(PhaseWinCounter)

            NewPhaseWinForm.Text = Key
            NewPhaseWinForm.MdiParent = Belreno
            NewPhaseWinForm.ParentPhaseWin = NewPhaseWin

            NewPhaseWin.SetPhaseWinForm(NewPhaseWinForm)
            If LoadDefaults Then
                NewPhaseWin.LoadDefaultParameters()
            End If
            CreationNewPhaseWinOngoing = False
            If Not LoadLayoutOngoing Then ObsWindowSetToChanged()
            set_wait_cursor(False)
            Return NewPhaseWinForm
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
            CreationNewPhaseWinOngoing = False
            Return Nothing
        End Try
    End Function

    Public Function WWZPerWindowFormCreateNew(NewPerWin As PerWindow, Optional LoadDefaults As Boolean = False) As WWZPerWindowForm
        Try
            set_wait_cursor(True)
            CreationNewPerWinOngoing = True
            Dim NewWwzPerWinForm As New WWZPerWindowForm
            ' Because PerWinCounter is shared, after one PerWindowForm titled with 1 the next WWZ
            ' form is titled csWwzPerWin followed by "2".
            PerWinCounter += 1
            Dim Key As String = csWwzPerWin & Trim(PerWinCounter)

            NewWwzPerWinForm.Text = Key
            NewWwzPerWinForm.MdiParent = Belreno
            NewWwzPerWinForm.ParentPerWin = NewPerWin
            NewWwzPerWinForm.XAxisLabel.Visible = True                 'Set's default value for XAxisTitle
            NewWwzPerWinForm.YAxisLabel.Visible = True

            NewPerWin.SetPerWinForm(NewWwzPerWinForm)

            CreationNewPerWinOngoing = False
            If Not LoadLayoutOngoing Then ObsWindowSetToChanged()
            set_wait_cursor(False)
            Return NewWwzPerWinForm
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
            CreationNewPerWinOngoing = False
            Return Nothing
        End Try
    End Function

    ' Get: Key JD Min Max (with regard to filters according to ObsSet)


    Public Function GetObsWinMinJD() As Double
        ' The sentinel 9.99E+101 is returned unchanged when there are no ObsSets. On an exception
        ' nothing is returned, so the caller receives the Double default 0. The same holds for the
        ' other Min and Max getters below, whose Max sentinel is -9.99E+101.
        Try
            Dim ReturnValue As Double = 9.99E+101
            For Each tObsSet In ObsSets
                ReturnValue = Min(ReturnValue, tObsSet.MinJD)
            Next
            Return ReturnValue
        Catch ex As Exception
        End Try
    End Function

    Public Function GetObsWinMaxJD() As Double
        Try
            Dim ReturnValue As Double = -9.99E+101
            For Each tObsSet In ObsSets
                ReturnValue = Max(ReturnValue, tObsSet.MaxJD)
            Next
            Return ReturnValue
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Same fold as GetObsWinMinJD, applied to each set's MinMagnitude().
    ''' </summary>
    Public Function GetObsWinMinMag() As Double
        Try
            Dim ReturnValue As Double = 9.99E+101
            For Each tObsSet In ObsSets
                ReturnValue = Min(ReturnValue, tObsSet.MinMagnitude())
            Next
            Return ReturnValue
        Catch ex As Exception
        End Try
    End Function

    Public Function GetObsWinMaxMag() As Double
        Try
            Dim ReturnValue As Double = -9.99E+101
            For Each tObsSet In ObsSets
                ReturnValue = Max(ReturnValue, tObsSet.MaxMagnitude())
            Next
            Return ReturnValue
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Same fold, using each set's unfiltered minimum rather than MinMagnitude().
    ''' </summary>
    Public Function GetObsWinMinUnfilteredMag() As Double
        Try
            Dim ReturnValue As Double = 9.99E+101
            For Each tObsSet In ObsSets
                ReturnValue = Min(ReturnValue, tObsSet.GetMinUnfilteredMagnitude())
            Next
            Return ReturnValue
        Catch ex As Exception
        End Try
    End Function

    Public Function GetObsWinMaxUnfilteredMag() As Double
        Try
            Dim ReturnValue As Double = -9.99E+101
            For Each tObsSet In ObsSets
                ReturnValue = Max(ReturnValue, tObsSet.GetMaxUnfilteredMagnitude())
            Next
            Return ReturnValue
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Both ByRef totals are reset to zero first, so anything the caller passes in is discarded;
    ''' each set's partial sums are then added. For example, sets reporting 10 and 12 give SumMag
    ''' 22. An exception leaves the totals partly summed.
    ''' </summary>
    Public Sub GetJDMagSumForAverageMagnitude(ByRef SumMag As Double, ByRef SumMagSquare As Double)
        Try
            SumMag = 0
            SumMagSquare = 0

            For Each tObsSet In ObsSets
                Dim TempSumMag As Double
                Dim TempSumMagSquare As Double
                tObsSet.GetJDMagSumForAverageMagnitude(TempSumMag, TempSumMagSquare)
                SumMag += TempSumMag
                SumMagSquare += TempSumMagSquare
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Passes the same JD and magnitude bounds and override options unchanged to every ObsSet; the
    ''' sets decide the flag changes themselves.
    ''' </summary>
    Public Sub ObsWinForceOutlierFlagTo(JDstart As Double, JDend As Double, MagStart As Double, MagEnd As Double, Optional Override As Boolean = False, Optional OverrideToActive As Boolean = False)
        Try

            For Each tObsSet In ObsSets
                tObsSet.ForceOutlierFlagTo(JDstart, JDend, MagStart, MagEnd, Override, OverrideToActive)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each pass concatenates and copies into a new list, so the result keeps ObsSets order, then
    ''' each set's own order, with no sorting or duplicate removal. On an exception the caller
    ''' receives Nothing. The other GetAll methods below follow the same pattern.
    ''' </summary>
    Public Function GetAllObsWinJDs() As List(Of Double)
        Try
            Dim ReturnList As New List(Of Double)
            For Each tObsSet In ObsSets
                ReturnList = (ReturnList.Concat(tObsSet.GetAllObsJDs())).ToList
            Next
            Return ReturnList
        Catch ex As Exception
        End Try
    End Function

    Public Function GetAllUnfilteredObs() As List(Of JDMagPair)
        Try

            Dim ReturnList As New List(Of JDMagPair)
            For Each tObsSet In ObsSets
                ReturnList = (ReturnList.Concat(tObsSet.GetAllUnfilteredObs())).ToList
            Next
            Return ReturnList
        Catch ex As Exception
        End Try
    End Function

    Public Function GetAllUnfilteredObsWithFlags() As List(Of JDMagFainterFlagTripple)
        Try

            Dim ReturnList As New List(Of JDMagFainterFlagTripple)
            For Each tObsSet In ObsSets
                ReturnList = (ReturnList.Concat(tObsSet.GetAllUnfilteredObsWithFainterFlag())).ToList
            Next
            Return ReturnList
        Catch ex As Exception
        End Try
    End Function

    Public Function GetAllFilteredObs() As List(Of JDMagPair)
        Try
            Dim ReturnList As New List(Of JDMagPair)
            For Each tObsSet In ObsSets
                ReturnList = (ReturnList.Concat(tObsSet.GetAllFilteredObs())).ToList
            Next
            Return ReturnList
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Gathers, from every set, the phase points for the given frequency and epoch.
    ''' </summary>
    Public Function GetAllFilteredAndMirroredObs(TheFreq As Double, TheEpoch As Double) As List(Of pPhasePoint)
        Try
            Dim ReturnList As New List(Of pPhasePoint)
            For Each tObsSet In ObsSets
                ReturnList = (ReturnList.Concat(tObsSet.GetAllFilteredAndMirroredWithETCObs(TheFreq, TheEpoch))).ToList
            Next
            Return ReturnList
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' With exactly one set, that set is returned whatever the selection. Otherwise each set
    ''' passing either containment check for the selected JD range offers its first observation in
    ''' range, and the lowest jd wins. For example, first JDs 100.5 in set A and 100.2 in set B
    ''' select B. Ties keep the earlier set because the comparison is strict. With no match the
    ''' result is Nothing.
    ''' </summary>
    Public Function GetFirstTypingSelectedObsSet() As ObsSet
        Try

            If GetObsSetsCount() = 1 Then
                Return ObsSets(0)
            Else
                Dim FirstJD As Double = GetSelectionFirstJD()
                Dim LastJD As Double = GetSelectionLastJD()

                Dim tLowestJD As Double = 9.99E+101
                Dim FirstObsSet As ObsSet = Nothing
                For Each tObsSet In ObsSets
                    If tObsSet.ContainsJDCaseSensitive(FirstJD, LastJD) OrElse tObsSet.ContainsJDCaseInsensitive(FirstJD, LastJD) Then
                        Dim tObs As ObsSet.Observation = tObsSet.GetFirstObservation(FirstJD, LastJD)
                        If tObs.jd < tLowestJD Then
                            tLowestJD = tObs.jd
                            FirstObsSet = tObsSet
                        End If
                    End If
                Next

                Return FirstObsSet
            End If

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' A value of zero is read as "no parent", so any nonzero creation JD counts as a parent
    ''' relation.
    ''' </summary>
    Public Function HasParentObsWin() As Boolean
        'Attention: 'ParentObsWinCreationDate as Single' is just a help to save relations when saving files to drive...
        Return ParentObsWinCreationDateJD <> 0
    End Function

End Class
