' Aggregates the window's observation sets (ObsSets) into whole-window answers: it sums per-set
' point counts, concatenates per-set point lists, applies a zoom to every set, merges the ASAS
' sets into one, and resolves drawing attributes by set key. Nearly every member walks ObsSets in
' list order and delegates to the ObsSet method of the same name, so the first matching set wins
' wherever a single result is returned. Several members delete or add sets, and those that do then
' rebuild the binned set through CreateBinnedObsSet. Option Compare Text makes the key and ObsCode
' string comparisons below case-insensitive.
Option Compare Text

Partial Public Class ObsWindow

    ''' <summary>
    ''' Builds a label from the LangPack entry, the title of the first non-CoC window whose
    ''' CreationDateJD equals ParentObsWinCreationDateJD, and the residual polynomial degree; with
    ''' title "A" and degree 3 the tail reads "'A', 3)". If no window matches, only the prefix up to
    ''' the opening quote is returned, and on an exception the function returns Nothing.
    ''' </summary>
    Public Function GetParentProperties() As String

        Try
            Dim p = ML.LangPack.Get("FileMenuOpen") & ": '"

            For Each w In Belreno.ObsWins

                ' Exit For keeps only the first matching window, so the title and degree are
                ' appended once.
                If w.IsParentCoCWindow() = False AndAlso w.CreationDateJD = Me.ParentObsWinCreationDateJD Then
                    p &= w.ObsWinForm.Text & "', "
                    p &= Me.ResidualsPolynomialDegree.ToString & ")"
                    Exit For
                End If
            Next

            Return p

        Catch ex As Exception

        End Try

    End Function

    Public Function GetObsSetsCount() As Integer

        ' Guards the Nothing case so callers get 0 rather than an exception; the count methods
        ' below have no such guard.
        If IsNothing(ObsSets) Then Return 0
        Return ObsSets.Count

    End Function

    ''' <summary>
    ''' Counts only sets holding at least one observation; if ObsSets is Nothing, the swallowed
    ''' exception makes the function return 0.
    ''' </summary>
    Public Function GetVisibleObsSetsCount() As Integer

        Try

            Dim counter = 0

            For Each script In ObsSets

                If script.GetObservationsCount > 0 Then
                    counter += 1
                End If
            Next

            Return counter

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Nth is 1-based over the sets that have observations; sets with zero observations are skipped
    ''' without advancing the counter. With observation counts 0, 5 and 3 and Nth = 2, the third set
    ''' is chosen and its not-hidden count is returned.
    ''' </summary>
    Public Function GetNthVisibleObsSetsCount(Nth As Integer) As Long

        Try

            Dim counter = 1

            For Each s In ObsSets

                If s.GetObservationsCount > 0 Then

                    If counter = Nth Then
                        Return s.GetObsNotHiddenCount
                    Else
                        counter += 1
                    End If

                End If
            Next

            ' Reached when Nth is below 1 or greater than the number of non-empty sets.
            Return 0

        Catch ex As Exception

        End Try

    End Function

    Public Function GetVisiblePointsCount() As Long

        Dim counter As Long

        For Each script In ObsSets
            counter += script.GetVisiblePointsCount

        Next

        Return counter

    End Function

    ''' <summary>
    ''' Sums GetObservationsCount for each set, which is the same per-set value GetPointsCount adds
    ''' up.
    ''' </summary>
    Public Function GetHiddenPointsCount() As Long

        Dim counter As Long

        For Each script In ObsSets
            counter += script.GetObservationsCount
        Next

        Return counter

    End Function

    ''' <summary>
    ''' Derived purely from the two sums above; with 120 visible and 120 from GetHiddenPointsCount
    ''' the result is 0.
    ''' </summary>
    Public Function GetNotHiddenPointsCount() As Long

        Return GetVisiblePointsCount() - GetHiddenPointsCount()

    End Function

    Public Function GetPointsCount() As Long

        Dim counter As Long

        For Each script In ObsSets
            counter += script.GetObservationsCount
        Next

        Return counter

    End Function

    Public Function GetObsNotHiddenCount() As Long

        Dim counter As Long

        For Each script In ObsSets
            counter += script.GetObsNotHiddenCount
        Next

        Return counter

    End Function

    ''' <summary>
    ''' Every zoom overload passes the four axis limits unchanged to each set and adds the per-set
    ''' results, so the window total equals the sum over its sets.
    ''' </summary>
    Public Function GetNotHiddenVisiblePointsCount(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double) As Long

        Dim counter As Long

        For Each script In ObsSets
            counter += script.GetNotHiddenVisiblePointsCount(XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom)
        Next

        Return counter

    End Function

    Public Function GetNotHiddenVisiblePointsCount(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double, ObsCode As String) As Long

        Dim counter As Long

        For Each script In ObsSets
            counter += script.GetNotHiddenVisiblePointsCount(XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom, ObsCode)
        Next

        Return counter

    End Function

    Public Function GetVisibleHiddenPointsCount(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double) As Long

        Dim counter As Long

        For Each script In ObsSets
            counter += script.GetVisibleHiddenPointsCount(XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom)
        Next

        Return counter

    End Function

    ''' <summary>
    ''' With an ObsCode, it defers to the filtered overload. Without one, it subtracts the visible
    ''' hidden count from the not-hidden visible count, e.g. 40 - 6 = 34.
    ''' </summary>
    Public Function GetVisibleNotHiddenPointsCount(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double, Optional ObsCode As String = "") As Long

        If ObsCode <> "" Then Return GetNotHiddenVisiblePointsCount(XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom, ObsCode)

        Return GetNotHiddenVisiblePointsCount(XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom) - GetVisibleHiddenPointsCount(XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom)

    End Function

    Public Function GetVisibleRejectedPointsCount(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double) As Long

        Dim counter As Long

        For Each script In ObsSets
            counter += script.GetVisibleRejectedPointsCount(XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom)
        Next

        Return counter

    End Function

    ''' <summary>
    ''' Each pass builds a new list from the running list plus the set's points, so the result keeps
    ''' ObsSets order. If an exception occurs, Nothing is returned instead of an empty list; the
    ''' other list builders below behave the same way.
    ''' </summary>
    Function GetVisiblePoints(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double) As List(Of ObsSet.Observation)

        Try

            Dim visiblePoints As New List(Of ObsSet.Observation)

            For Each script In ObsSets
                visiblePoints = visiblePoints.Concat(script.GetVisiblePoints(XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom)).ToList()
            Next

            Return visiblePoints

        Catch ex As Exception

        End Try

    End Function

    Function GetVisiblePoints4TrendLine(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double) As List(Of ObsSet.Observation)

        Try

            Dim visiblePoints As New List(Of ObsSet.Observation)

            For Each script In ObsSets
                ' Unlike the other list builders, it also hands each set its own Key.
                visiblePoints = visiblePoints.Concat(script.GetVisiblePoints4TrendLine(XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom, script.Key)).ToList()
            Next

            Return visiblePoints

        Catch ex As Exception

        End Try

    End Function

    Function GetVisibleNotHiddenPointsForRawCOCVCurve(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double) As List(Of ObsSet.Observation)

        Try

            Dim VisiblePoints As New List(Of ObsSet.Observation)

            For Each script In ObsSets
                VisiblePoints = VisiblePoints.Concat(script.GetVisibleNotHiddenPointsForRawCOCVCurve(XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom)).ToList()
            Next

            Return VisiblePoints

        Catch ex As Exception

        End Try

    End Function

    Function GetVisibleHiddenPointsForRawCOCVCurve(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double) As List(Of ObsSet.Observation)

        Try

            Dim VisiblePoints As New List(Of ObsSet.Observation)

            For Each script In ObsSets
                VisiblePoints = VisiblePoints.Concat(script.GetVisibleHiddenPointsForRawCOCVCurve(XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom)).ToList()
            Next

            Return VisiblePoints

        Catch ex As Exception

        End Try

    End Function

    Function GetVisibleNotHiddenPointsForPhaseCurve() As List(Of ObsSet.Observation)

        Try

            Dim VisiblePoints As New List(Of ObsSet.Observation)

            For Each script In ObsSets
                VisiblePoints = VisiblePoints.Concat(script.GetVisibleNotHiddenPointsForPhaseCurve()).ToList()
            Next

            Return VisiblePoints

        Catch ex As Exception

        End Try

    End Function

    Function GetVisibleNormalPointsForAllHourlyMeans(Optional ExcludeRejectedDaschObs As Boolean = False) As List(Of ObsSet.Observation)

        Try

            Dim VisiblePoints As New List(Of ObsSet.Observation)

            For Each script In ObsSets
                VisiblePoints = VisiblePoints.Concat(script.GetVisibleNormalPointsForAllHourlyMeans(ExcludeRejectedDaschObs)).ToList()
            Next

            Return VisiblePoints

        Catch ex As Exception

        End Try

    End Function

    Function GetVisibleNormalPointsForNightlyMeans(Optional ExcludeRejectedDaschObs As Boolean = False) As List(Of ObsSet.Observation)

        Try

            Dim VisiblePoints As New List(Of ObsSet.Observation)

            For Each script In ObsSets
                VisiblePoints = VisiblePoints.Concat(script.GetVisibleNormalPointsForNightlyMeans(ExcludeRejectedDaschObs)).ToList()
            Next

            Return VisiblePoints

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Applies the zoom set by set, then drops every set left with no visible points, and only
    ''' refreshes the heliocentric correction of sets that keep points.
    ''' </summary>
    Sub PerformZoom(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double)

        Try

            ' The loop runs from the last index down to 0, so if ObsSetDelete shrinks ObsSets, the
            ' indices still to be visited keep pointing at the same sets.
            For i As Long = ObsSets.Count - 1 To 0 Step -1
                ObsSets(i).PerformZoom(XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom)

                If ObsSets(i).GetVisiblePointsCount = 0 Then
                    ObsSetDelete(ObsSets(i).Key)
                Else
                    ObsSets(i).UpdateHeliocentricCorrection()
                End If

            Next

            ' The binned set is rebuilt once, after every surviving set has been zoomed and
            ' corrected, so it reflects the final membership.
            CreateBinnedObsSet()

        Catch ex As Exception
            Base.LogException(ex, False)

        End Try

    End Sub

    ''' <summary>
    ''' Replaces all ASAS sets with one combined set. It gathers their phase-curve points, deletes
    ''' the originals, adds the new set, and then fills its obs array and JD range. Any exception is
    ''' swallowed without logging.
    ''' </summary>
    Sub CreateCombinedASASSNObsSet()

        Try

            Dim CombinedPoints As New List(Of ObsSet.Observation)

            For Each s In ObsSets

                If s.IsASASObsSet = True Then
                    CombinedPoints = CombinedPoints.Concat(s.GetVisibleNotHiddenPointsForPhaseCurve()).ToList()
                End If
            Next

            ' The new set is flagged as ASAS and heliocentric-corrected before any points are
            ' attached.
            Dim NewObsSet As New ObsSet

            With NewObsSet
                .IsASASObsSet = True
                .HeliocentricCorrected = True
                .ApplyHeliocentricCorrection()
            End With

            Dim NewKey = Base.GenerateRandomAlphanumericString

            NewObsSet.Key = NewKey
            ' ObsSets(0) is read before the ASAS sets are deleted below, so the star name comes
            ' from whichever set was first at entry. With no sets at all, this throws and the
            ' method exits silently.
            NewObsSet.StarName = ObsSets(0).StarName

            ' Sizes the array to the collected point count; with zero points, ReDim to -1 gives an
            ' empty array.
            ReDim NewObsSet.obs(CombinedPoints.Count - 1)

            ' Backward iteration, as in PerformZoom, keeps indices valid while ASAS sets are
            ' removed.
            For i As Long = ObsSets.Count - 1 To 0 Step -1
                If ObsSets(i).IsASASObsSet = True Then
                    ObsSetDelete(ObsSets(i).Key)
                End If
            Next

            ' The new set is added before its obs array is filled, so it is already in ObsSets
            ' while the loop below populates it.
            ObsSetAdd(NewObsSet)

            Dim counter As Long = 0
            ' The ±9.99e101 sentinels let the first real value replace them; with no points, MinJD
            ' stays at 9.99e101 and MaxJD at -9.99e101.
            Dim JD_min As Double = 9.99 * 10 ^ +101
            Dim JD_max As Double = -9.99 * 10 ^ +101
            Dim Mag_min As Double = 9.99 * 10 ^ +101
            Dim Mag_max As Double = -9.99 * 10 ^ +101

            For Each P In CombinedPoints
                ' Each copied point is re-keyed to the new set so later key lookups resolve to it.
                P.ObsSetKey = NewObsSet.Key
                NewObsSet.obs(counter) = P

                Base.UpdateMinMaxValue(P.jd, JD_min, JD_max)

                ' The magnitude range is widened by the error bar on both sides, e.g. mag 12.0
                ' with error 0.1 contributes 11.9 and 12.1.
                Base.UpdateMinMaxValue(P.mag - P.mag_error, Mag_min, Mag_max)
                Base.UpdateMinMaxValue(P.mag + P.mag_error, Mag_min, Mag_max)
                counter += 1
            Next

            NewObsSet.MinJD = JD_min
            NewObsSet.MaxJD = JD_max

            NewObsSet.Description = ML.LangPack.Get("CombinedScriptsDescription")
            NewObsSet.Observer = ML.LangPack.Get("ObserverNA")

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the point by exact Double equality of both JD and Mag at the same index of Lowess_X
    ''' and Lowess_Y, and returns that index's Lowess_Outliers flag. If no fit is stored or nothing
    ''' matches, it returns False.
    ''' </summary>
    Function IsLowess_Outlier(JD As Double, Mag As Double) As Boolean

        Try
            If IsNothing(Lowess_Outliers) OrElse Lowess_Outliers.Count = 0 Then Return False

            For i As Long = 1 To Lowess_X.Count - 1
                If JD = Lowess_X(i) AndAlso Mag = Lowess_Y(i) Then
                    Return Lowess_Outliers(i)
                End If
            Next

            Return False

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the size of the first set whose Key matches; 5 is the fallback when no key matches.
    ''' GetAttributes uses the same fallback.
    ''' </summary>
    Function GetMarkerSize(mObsSetKey As String) As Short

        '    Get MarkerSize
        Try

            For Each obss As ObsSet In ObsSets
                If obss.Key = mObsSetKey Then
                    Return obss.MarkerSize
                End If
            Next
            Return 5
        Catch ex As Exception

        End Try
    End Function

    Function GetMarkerColor(mObsSetKey As String) As Color

        '    Get MarkerColor
        Try

            For Each obss As ObsSet In ObsSets
                If obss.Key = mObsSetKey Then
                    ' In grayscale mode every non-binned set is drawn silver, while the binned set
                    ' keeps its own color so it stands out.
                    If GrayScaleObs AndAlso obss.IsBinnedObsSet = False Then
                        Return Color.Silver
                    Else
                        Return obss.MarkerColor
                    End If
                End If
            Next
            Return Color.Black
        Catch ex As Exception
        End Try

    End Function

    Function GetMagErrorVisible(mObsSetKey As String) As Boolean

        '    Get MagError Visible

        Try

            For Each obss As ObsSet In ObsSets
                If obss.Key = mObsSetKey Then
                    ' Grayscale mode hides the error bars of non-binned sets; an unknown key falls
                    ' back to True.
                    If GrayScaleObs AndAlso obss.IsBinnedObsSet = False Then
                        Return False
                    Else
                        Return obss.MagErrorVisible
                    End If
                End If
            Next
            Return True

        Catch ex As Exception
        End Try
    End Function

    Function GetMagErrorColor(mObsSetKey As String) As Color

        '    Get MagError Color
        Try

            For Each obss As ObsSet In ObsSets
                If obss.Key = mObsSetKey Then
                    If GrayScaleObs AndAlso obss.IsBinnedObsSet = False Then
                        Return Color.Silver
                    Else
                        Return obss.MagErrorColor
                    End If
                End If
            Next
            Return Color.Silver
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns True only for the binned set while GrayScaleObs is off; every other case, including
    ''' an unknown key, gives False.
    ''' </summary>
    Function DrawObsSetInGrayScale(mObsSetKey As String) As Boolean

        Try
            '    Get DrawInGrayscale
            For Each obss As ObsSet In ObsSets
                If obss.Key = mObsSetKey Then
                    If GrayScaleObs AndAlso obss.IsBinnedObsSet Then
                        Return False
                    Else
                        If obss.IsBinnedObsSet Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Resolves all five drawing attributes in one pass with the same rules and fallbacks as the
    ''' single getters above. If an exception occurs, the ByRef arguments keep whatever values the
    ''' caller passed in.
    ''' </summary>
    Sub GetAttributes(mObsSetKey As String, ByRef MarkerSize As Short, ByRef MarkerColor As Color, ByRef MagErrorVisible As Boolean, ByRef MagErrorColor As Color, ByRef DrawInGrayScale As Boolean)

        Try
            For Each obss As ObsSet In ObsSets
                If obss.Key = mObsSetKey Then
                    MarkerSize = obss.MarkerSize

                    If (GrayScaleObs = True AndAlso obss.IsBinnedObsSet = False) Then
                        MarkerColor = Color.Silver
                        MagErrorVisible = False
                        MagErrorColor = Color.Silver
                    Else
                        MarkerColor = obss.MarkerColor
                        MagErrorVisible = obss.MagErrorVisible
                        MagErrorColor = obss.MagErrorColor
                    End If

                    If (GrayScaleObs = True AndAlso obss.IsBinnedObsSet = True) Then
                        DrawInGrayScale = False
                    ElseIf obss.IsBinnedObsSet = True Then
                        DrawInGrayScale = True
                    Else
                        DrawInGrayScale = False
                    End If
                    Exit Sub
                End If
            Next
            MarkerSize = 5
            MarkerColor = Color.Black
            MagErrorVisible = True
            MagErrorColor = Color.Silver
            DrawInGrayScale = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Picks the set whose own GetNearestObsSet returns the smallest distance. The strict &lt;
    ''' keeps the earlier set on ties, and Nothing is returned when there are no sets or no distance
    ''' beats 9.99e101.
    ''' </summary>
    Function GetNearestObsSet(JD As Double, mag As Double) As ObsSet

        Try
            Dim NearestObsSet As ObsSet = Nothing

            Dim distance As Double
            Dim distance_min As Double = 9.99 * 10 ^ +101

            For Each ss As ObsSet In ObsSets
                distance = ss.GetNearestObsSet(JD, mag)
                If distance < distance_min Then
                    NearestObsSet = ss
                    distance_min = distance
                End If
            Next

            Return NearestObsSet

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Each set reports through its ByRef color and Boolean return whether it owns the point; the
    ''' first set that does supplies the color, and Black is the fallback.
    ''' </summary>
    Function GetVisiblePointsColor(JD As Double, mag As Double) As Color

        Try
            Dim ObsSetFound As Boolean = False
            Dim pointColor As Color

            For Each ss As ObsSet In ObsSets
                ObsSetFound = ss.GetVisiblePointColor(JD, mag, pointColor)
                If ObsSetFound Then
                    Return pointColor
                End If
            Next

            Return Color.Black

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the first set's matching visible observation, or Nothing when no set reports one.
    ''' </summary>
    Function GetVisibleObsPoint(JD As Double) As ObsSet.Observation

        Try

            Dim ObsSetFound As Boolean = False
            Dim GetVisiblePoint As ObsSet.Observation

            For Each ss As ObsSet In ObsSets
                ObsSetFound = ss.GetVisibleObsPoint(JD, GetVisiblePoint)

                If ObsSetFound Then
                    Return GetVisiblePoint
                End If

            Next

            Return Nothing

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' With exactly one set, its key is returned without testing the point. Otherwise the first set
    ''' whose IsTargetPoint accepts the coordinates wins, and "" is returned when none does.
    ''' </summary>
    Function GetNearestObsSetKey(JD As Double, mag As Double) As String

        Try

            If ObsSets.Count = 1 Then
                Return ObsSets(0).Key
            End If

            For Each s In ObsSets

                If s.IsTargetPoint(JD, mag) Then
                    Return s.Key
                End If
            Next

            Return ""

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Creates a set from the given attributes and fills it from ListView1. On success it attaches
    ''' the set to this window, propagates it to the chart, rebuilds the binned set and refreshes
    ''' menus and chart. On failure it removes the set again.
    ''' </summary>
    Sub AddNewObsSetWithDescription(ListView1 As ListView, StarName As String, Description As String, Observer As String, MagColor As Color, MagDotSize As Short, MagErrorColor As Color, MagErrorBarsVisible As Boolean, HelioCorrected As Boolean, Optional UsedASASSNFilters As List(Of String) = Nothing)

        Try

            ' AndAlso binds tighter than OrElse, so the older routine handles ASAS-SN curves with
            ' exactly two filters, plus every LP report, AAVSO eff and AIP4Win2 curve, whatever
            ' their filter count.
            If IsASASSNLightCurve AndAlso UsedASASSNFilters.Count = 2 OrElse IsLPReportFileLightCurve OrElse IsAAVSOeffLightCurve OrElse IsAIP4Win2LightCurve Then
                '--------------------------------------------------------------------------------------------------------------
                AddNewObsSetWithDescription_OLD(ListView1, StarName, Description, Observer, MagColor, MagDotSize, MagErrorColor, MagErrorBarsVisible, HelioCorrected, UsedASASSNFilters)
                '--------------------------------------------------------------------------------------------------------------
                Exit Sub
            End If

            Dim NewObsSet As New ObsSet

            If IsASASSNLightCurve Then
                Try
                    ' The marker color follows the first ASAS-SN filter. Any failure in the
                    ' lookup, such as an empty filter list, falls back to Black.
                    MagColor = Belreno.CM.GetColor(ML.LangPack.Get("ObsWinColumnFilter"), UsedASASSNFilters.Item(0))
                Catch ex As Exception
                    MagColor = Color.Black
                End Try
            End If

            AddObsWinAttributes2(NewObsSet, Description, Observer, MagColor, MagDotSize, MagErrorColor, MagErrorBarsVisible, HelioCorrected)
            ' Adding the set before the list view is read gives it a place in ObsSets, so the
            ' failure branch can remove it again by key.
            ObsSetAdd(NewObsSet)

            If NewObsSet.AddObsSetMultipleLinesToListView(ListView1) Then
                NewObsSet.ParentObsWin = Me

                NewObsSet.StarName = StarName
                NewObsSet.IsASASSNObsSet = IsASASSNLightCurve
                ObsWinForm.PropagateObsSetChangesInOChart(NewObsSet)

                ' The binned set is rebuilt only after the new set has been registered and
                ' propagated, so it includes the new points.
                CreateBinnedObsSet()

                ObsWinForm.UpdateMenuItems(False)
                ObsWinForm.UpdateChart(True)

            Else
                ' Removes the just-added set when the list view yielded no set, so no half-built
                ' set stays in ObsSets.
                ObsSetDelete(NewObsSet.Key)
            End If

        Catch ex As Exception

            Base.LogException(ex, False)

        End Try

    End Sub

End Class
