' Holds the observer-window logic for the list of AAVSO contributors, for dropping or filtering
' loaded datasets, and for the chart's zoom bounds. Contributor flags live in
' AAVSOContributorsDict, keyed by observer code; they are merged from other windows and exported
' as a sorted DataTable for the contributors form. The axis limits form two pairs of shared
' fields: the "overshoot" bounds are the full data extent padded by 10% on each side, and the
' "zoom" bounds are the user's view. ZoomMode chooses between them in the Get…Visible functions.
' RescaleXAndYAxes must run after the data changes so that SetMagnification and MagnifyChart work
' from current overshoot bounds.
Partial Public Class ObsWindow


    ''' <summary>
    ''' Joins each ObsSet's result for this observer code in ObsSets order, with no separator added
    ''' between them; with no sets the result is "".
    ''' </summary>
    Public Function FiltersOfObserver(ObsCode As String) As String
        Try
            Dim mResult As String = ""

            For Each it In ObsSets
                mResult += it.FiltersOfObserver(ObsCode)
            Next

            Return mResult
        Catch ex As Exception

        End Try
    End Function

#Region "Zoom Out"

    ''' <summary>
    ''' Recomputes the data-only extremes of the first ObsSet only, then rebuilds the overshoot
    ''' bounds from every set. With an empty ObsSets the indexer throws, the Catch absorbs it, and
    ''' the axes are not rescaled.
    ''' </summary>
    Public Sub RadjustLengthObsName()

        Try
            ObsSets(0).CalculateExtremumValuesDataOnly()
            RescaleXAndYAxes()
        Catch ex As Exception

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Duplicate codes are ignored, so the first entry for a code keeps its name and flags; later
    ''' calls with different values change nothing.
    ''' </summary>
    Public Sub AddAAVSOContributor(ObsCode As String,
                    ObsName As String,
                    ObsCountry As String,
                    ObsAffiliation As String,
                    Optional ObsShow As Boolean = True,
                    Optional ObsHighlight As Boolean = False)

        Try
            If Not AAVSOContributorsDict.ContainsKey(ObsCode) Then

                Dim mContr As New AAVSOcontributor
                mContr.ObsCode = ObsCode
                mContr.ObsName = ObsName
                mContr.ObsCountry = ObsCountry
                mContr.ObsAffiliation = ObsAffiliation
                mContr.ObsShow = ObsShow
                mContr.ObsHighlight = ObsHighlight
                AAVSOContributorsDict.Add(ObsCode, mContr)

            End If
        Catch ex As Exception
        End Try
    End Sub


    Private Function ContainsContributor(ObsCode As String) As Boolean
        If IsNothing(AAVSOContributorsDict) Then
            Return False
        Else
            Return AAVSOContributorsDict.ContainsKey(ObsCode)
        End If
    End Function

    ''' <summary>
    ''' Answers the visibility flag, or the highlight flag when Highlight is True. With no
    ''' dictionary, or for files whose created-with version is 3.011 or lower, every observer counts
    ''' as shown and none as highlighted.
    ''' </summary>
    Public Function ObsCodeIsChecked(ObsCode As String, Optional Highlight As Boolean = False) As Boolean

        Try
            If IsNothing(AAVSOContributorsDict) Then
                If Highlight Then Return False
                Return True
            End If

            If Belreno.BelrenoFile_CreatedWithVersion <= 3.011 Then
                If Highlight Then Return False
                Return True
            End If

            If Highlight Then
                Return AAVSOContributorsDict(ObsCode).ObsHighlight
            End If
            Return AAVSOContributorsDict(ObsCode).ObsShow

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Reads the entry, changes one flag, and stores it again under the same key. If the code is
    ''' absent the lookup fails, the Catch takes the exception, and the dictionary stays as it was.
    ''' </summary>
    Public Sub UpdateAAVSOContributorRowInDT(ObsCode As String, TheVal As Boolean, Highlight As Boolean)
        Try
            If Highlight Then
                Dim mContr As AAVSOcontributor = AAVSOContributorsDict(ObsCode)
                mContr.ObsHighlight = TheVal
                AAVSOContributorsDict(ObsCode) = mContr
            Else
                Dim mContr As AAVSOcontributor = AAVSOContributorsDict(ObsCode)
                mContr.ObsShow = TheVal
                AAVSOContributorsDict(ObsCode) = mContr
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Merges the donor window's contributors into this one through AddAAVSOContributor, so codes
    ''' already present keep their own flags. The contributors form is reset only after the whole
    ''' merge.
    ''' </summary>
    Public Sub UpdateAAVSOLightCurveProperties(DonorObsWin As ObsWindow)
        Try
            For Each it In DonorObsWin.AAVSOContributorsDict.Keys
                Dim mContr As AAVSOcontributor = DonorObsWin.AAVSOContributorsDict(it)
                AddAAVSOContributor(mContr.ObsCode, mContr.ObsName, mContr.ObsCountry, mContr.ObsAffiliation, mContr.ObsShow, mContr.ObsHighlight)
            Next
            ObsWinForm.AAVSOContributorsForm.Form_Reset()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds one row per contributor in the eight-column layout. The third column is always 0 and
    ''' the fourth is always "", so rows line up with the columns the form expects.
    ''' </summary>
    Public Function GetAAVSOContributorsRows() As DataTable

        Try
            Dim dt As New DataTable()
            dt.Columns.Add(d.ooj, GetType(String))
            dt.Columns.Add(d.ool, GetType(String))
            dt.Columns.Add(d.oon, GetType(Integer))
            dt.Columns.Add(d.oop, GetType(String))
            dt.Columns.Add(d.oor, GetType(String))
            dt.Columns.Add(d.oot, GetType(String))
            dt.Columns.Add(d.oov, GetType(Boolean))
            dt.Columns.Add(d.oox, GetType(Boolean))

            For Each ContribKey In AAVSOContributorsDict.Keys
                Dim itContrib As AAVSOcontributor = AAVSOContributorsDict.Item(ContribKey)
                dt.Rows.Add({itContrib.ObsCode,
                            itContrib.ObsName,
                            0,
                            "",
                            itContrib.ObsCountry,
                            itContrib.ObsAffiliation,
                            itContrib.ObsShow,
                            itContrib.ObsHighlight})
            Next

            ' Sorting through the default view and calling ToTable returns a new, already-sorted
            ' table. If anything throws, the exception is logged and the function returns Nothing.
            Dim dv As DataView = dt.DefaultView
            dv.Sort = d.ooz
            GetAAVSOContributorsRows = dv.ToTable()
        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Function

#Region "Clear Excluded Datasets"
    ''' <summary>
    ''' Deletes every ObsSet whose Description is not among DataSetKeys and returns True if at least
    ''' one was removed. The loop runs backwards so deleting index i does not shift the sets still
    ''' to be visited. An exception returns False even if some deletions already happened.
    ''' </summary>
    Public Function CancelTheAction(DataSetKeys() As String) As Boolean
        Dim mRemoved As Boolean = False

        Try
            For i = ObsSets.Count - 1 To 0 Step -1

                If Not DataSetKeys.Contains(ObsSets(i).Description) Then
                    ObsSetDelete(ObsSets(i).Key)
                    mRemoved = True
                End If

            Next

            Return mRemoved


        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the keys that no loaded ObsSet claims, keeping input order. Example: {A,B,C} with B
    ''' loaded removes index 1, giving {A,C}. Removing from the back keeps the copy's indices
    ''' aligned with DataSetKeys, and the Int16 counter holds indices up to 32767.
    ''' </summary>
    Public Function OnlyNewDatasets(DataSetKeys() As String) As String()
        Try
            Dim ky As List(Of String) = DataSetKeys.ToList
            For i As Int16 = DataSetKeys.Count - 1 To 0 Step -1
                If ContainsDataSet(DataSetKeys(i)) Then ky.RemoveAt(i)
            Next
            Return ky.ToArray
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' True as soon as any ObsSet reports the key; False for an empty ObsSets.
    ''' </summary>
    Public Function ContainsDataSet(DataSetKey As String) As Boolean

        Try
            For Each it In ObsSets
                If it.IsDataSet(DataSetKey) Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Same backward deletion as CancelTheAction, except that a set survives when it matches any of
    ''' the TESS light-curve IDs, not a description.
    ''' </summary>
    Public Function Aware_Datasets(DataSetKeys() As TESSLightCurveID) As Boolean
        Dim mRemoved As Boolean = False

        Try
            For i = ObsSets.Count - 1 To 0 Step -1

                If Not ObsSetMatchesAnyKey(ObsSets(i), DataSetKeys) Then
                    ObsSetDelete(ObsSets(i).Key)
                    mRemoved = True
                End If

            Next

            Return mRemoved


        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Function ObsSetMatchesAnyKey(mObsSet As ObsSet, LightCurveIDs() As TESSLightCurveID) As Boolean
        Try
            For i As Int16 = LightCurveIDs.Count - 1 To 0 Step -1
                If mObsSet.IsTESSLightCurve(LightCurveIDs(i)) Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' TESS counterpart of OnlyNewDatasets: drops IDs already loaded and returns the rest in their
    ''' original order.
    ''' </summary>
    Public Function Select_Datasets(DataSetKeys() As TESSLightCurveID) As TESSLightCurveID()
        Try
            Dim ky As List(Of TESSLightCurveID) = DataSetKeys.ToList
            For i As Int16 = DataSetKeys.Count - 1 To 0 Step -1
                If ContainsTESSLightCurve(DataSetKeys(i)) Then ky.RemoveAt(i)
            Next
            Return ky.ToArray
        Catch ex As Exception
        End Try
    End Function

    Public Function ContainsTESSLightCurve(DataSetKey As TESSLightCurveID) As Boolean

        Try
            For Each it In ObsSets
                If it.IsTESSLightCurve(DataSetKey) Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
        End Try
    End Function

#End Region

#Region "Zooming2D"
    ''' <summary>
    ''' Sets only the zoom bounds, ordered min/max whatever the drag direction; ZoomMode is left for
    ''' the caller. A selection narrower than 0.0001 on either axis is ignored.
    ''' </summary>
    Public Sub MagnifyChart(JDstart As Double,
                    JDend As Double,
                    MagStart As Double,
                    MagEnd As Double)

        Try
            If Math.Abs(JDstart - JDend) < 0.0001 Then Return
            If Math.Abs(MagStart - MagEnd) < 0.0001 Then Return

            ' Selections far larger than the padded data are refused: with an X overshoot span of
            ' 12, a JD width of 130 exceeds 120 and nothing changes. The Y limit is 50 times the
            ' span.
            Dim XRang As Double = Math.Abs(XAxisMinOvershootValue - XAxisMaxOvershootValue)
            If Math.Abs(JDstart - JDend) > XRang * 10.0 Then
                Return
            End If

            Dim YRang As Double = Math.Abs(YAxisMinOvershootValue - YAxisMaxOvershootValue)
            If Math.Abs(MagStart - MagEnd) > YRang * 50.0 Then
                Return
            End If

            XAxisMinZoomValue = Minimum(JDstart, JDend)
            XAxisMaxZoomValue = Maximum(JDstart, JDend)

            YAxisMinZoomValue = Minimum(MagStart, MagEnd)
            YAxisMaxZoomValue = Maximum(MagStart, MagEnd)

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "ZoomDataSet"

    ''' <summary>
    ''' Frames one ObsSet with 10% padding. Example: MinJD 100 and MaxJD 110 give zoom X from 99 to
    ''' 111.
    ''' </summary>
    Public Sub ZoomOnOneObsSet(mObsSet As ObsSet)
        Try

            Call set_wait_cursor(True)
            ZoomMode = True

            Dim JD_Start As Double = mObsSet.MinJD
            Dim JD_End As Double = mObsSet.MaxJD

            Dim Mag_Start As Double = mObsSet.MinMagnitude()
            Dim Mag_End As Double = mObsSet.MaxMagnitude()

            ' A single point or a constant magnitude would give a zero span and no padding.
            ' Widening by 0.1 each way gives 99.9..100.1 for JD 100, padded to 99.88..100.12.
            If JD_Start = JD_End Then
                JD_Start -= 0.1
                JD_End += 0.1
            End If

            If Mag_Start = Mag_End Then
                Mag_Start -= 0.1
                Mag_End += 0.1
            End If

            XAxisMinZoomValue = JD_Start - (JD_End - JD_Start) / 10.0
            XAxisMaxZoomValue = JD_End + (JD_End - JD_Start) / 10.0

            YAxisMinZoomValue = Mag_Start - (Mag_End - Mag_Start) / 10.0
            YAxisMaxZoomValue = Mag_End + (Mag_End - Mag_Start) / 10.0

            ' The order matters: model and residual points are cleared, the chart is redrawn with
            ' the new bounds, and only then is the set's change passed on and the open properties
            ' form refreshed.
            ObsWinForm.ClearModelAndResidualPoints()
            ObsWinForm.DrawChart(True)
            ObsWinForm.PropagateObsSetChangesInOChart(mObsSet)

            If (ObsWinForm.ObsSetPropertiesFormVisible) Then
                ObsWinForm.ObsSetPropertiesForm.UpdateControls(mObsSet)
            End If

            ' If a step throws, the Catch skips this line and the wait cursor stays on.
            Call set_wait_cursor(False)
        Catch ex As Exception
        End Try
    End Sub

#End Region


#Region "Zoom Out"

    ''' <summary>
    ''' Full zoom-out: copies the overshoot bounds into the zoom bounds and leaves zoom mode. It
    ''' uses whatever overshoot values were last computed, so RescaleXAndYAxes should run first
    ''' after the data changes.
    ''' </summary>
    Public Sub SetMagnification()

        Try
            XAxisMinZoomValue = XAxisMinOvershootValue
            XAxisMaxZoomValue = XAxisMaxOvershootValue
            YAxisMinZoomValue = YAxisMinOvershootValue
            YAxisMaxZoomValue = YAxisMaxOvershootValue

            ZoomMode = False
        Catch ex As Exception

        End Try

    End Sub

    Public Sub RescaleXAndYAxes()

        Try
            ' Each overshoot getter rescans every ObsSet, so the extremes are scanned twice per
            ' axis.
            XAxisMinOvershootValue = GetXAxisMinOvershoot()
            XAxisMaxOvershootValue = GetXAxisMaxOvershoot()
            YAxisMinOvershootValue = GetYAxisMinOvershoot()
            YAxisMaxOvershootValue = GetYAxisMaxOvershoot()

            ' Equal bounds, for example one observation, get the same ±0.1 widening as
            ' ZoomOnOneObsSet so the axis span is never zero.
            If (XAxisMinOvershootValue = XAxisMaxOvershootValue) Then
                XAxisMinOvershootValue -= 0.1
                XAxisMaxOvershootValue += 0.1
            End If
            If (YAxisMinOvershootValue = YAxisMaxOvershootValue) Then
                YAxisMinOvershootValue -= 0.1
                YAxisMaxOvershootValue += 0.1
            End If


        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' In zoom mode a zoom max below -9.99E+101 falls back to the overshoot max; outside zoom mode
    ''' the overshoot max is used unless it lies below that limit. The other three Get…Visible
    ''' functions follow the same pattern, with the minimum functions testing for values above
    ''' +9.99E+101.
    ''' </summary>
    Public Function GetXAxisMaxVisible() As Double
        Try
            If ZoomMode Then
                If XAxisMaxZoomValue < -9.99E+101 Then
                    Return XAxisMaxOvershootValue
                Else
                    Return XAxisMaxZoomValue
                End If
            Else
                If XAxisMaxOvershootValue < -9.99E+101 Then
                    Return XAxisMaxZoomValue
                Else
                    Return XAxisMaxOvershootValue
                End If
            End If
        Catch ex As Exception
        End Try
    End Function


    ''' <summary>
    ''' With no ObsSets, GetMinJD gives 9.99E+101 and GetMaxJD gives -9.99E+101, so the min
    ''' overshoot becomes 9.99E+101 + 1.998E+101 = 1.1988E+102. That exceeds the limit, so outside
    ''' zoom mode the zoom minimum is returned instead.
    ''' </summary>
    Public Function GetXAxisMinVisible() As Double
        Try
            If ZoomMode Then
                If XAxisMinZoomValue > 9.99E+101 Then
                    Return XAxisMinOvershootValue
                Else
                    Return XAxisMinZoomValue
                End If
            Else
                If XAxisMinOvershootValue > 9.99E+101 Then
                    Return XAxisMinZoomValue
                Else
                    Return XAxisMinOvershootValue
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

    Public Function GetYAxisMaxVisible() As Double

        Try
            If ZoomMode Then
                If YAxisMaxZoomValue < -9.99E+101 Then
                    Return YAxisMaxOvershootValue
                Else
                    Return YAxisMaxZoomValue
                End If
            Else
                If YAxisMaxOvershootValue < -9.99E+101 Then
                    Return YAxisMaxZoomValue
                Else
                    Return YAxisMaxOvershootValue
                End If
            End If
        Catch ex As Exception
        End Try

    End Function

    Public Function GetYAxisMinVisible() As Double

        Try


            If ZoomMode Then
                If YAxisMinZoomValue > 9.99E+101 Then
                    Return YAxisMinOvershootValue
                Else
                    Return YAxisMinZoomValue
                End If
            Else
                If YAxisMinOvershootValue > 9.99E+101 Then
                    Return YAxisMinZoomValue
                Else
                    Return YAxisMinOvershootValue
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

#End Region


    ''' <summary>
    ''' Starts from 9.99E+101 so that the first set's MinJD always replaces it; the four extreme
    ''' scans use ±9.99E+101 this way as start values.
    ''' </summary>
    Private Function GetMinJD() As Double
        Try
            Dim mMinJD As Double = 9.99E+101
            For Each itSet In ObsSets
                If itSet.MinJD < mMinJD Then
                    mMinJD = itSet.MinJD
                End If
            Next
            Return mMinJD
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' MaxMagnitude is called twice for each set that wins the comparison.
    ''' </summary>
    Private Function GetMaxMag() As Double
        Try
            Dim mMaxMag As Double = -9.99E+101
            For Each itSet In ObsSets
                If itSet.MaxMagnitude() > mMaxMag Then
                    mMaxMag = itSet.MaxMagnitude()
                End If
            Next
            Return mMaxMag
        Catch ex As Exception
        End Try
    End Function

    Private Function GetMinMag() As Double
        Try
            Dim mMinMag As Double = 9.99E+101
            For Each itSet In ObsSets
                If itSet.MinMagnitude() < mMinMag Then
                    mMinMag = itSet.MinMagnitude()
                End If
            Next
            Return mMinMag
        Catch ex As Exception
        End Try
    End Function

    Private Function GetMaxJD() As Double
        Try
            Dim mMaxJD As Double = -9.99E+101
            For Each itSet In ObsSets
                If itSet.MaxJD > mMaxJD Then
                    mMaxJD = itSet.MaxJD
                End If
            Next
            Return mMaxJD
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Pads the JD range by a tenth on the low side. Example: JD 100..110 gives 99, and
    ''' GetXAxisMaxOvershoot gives 111 for the same data.
    ''' </summary>
    Private Function GetXAxisMinOvershoot() As Double
        Try
            Dim mObsMinJD As Double = GetMinJD()
            Dim mObsMaxJD As Double = GetMaxJD()
            Return mObsMinJD - (mObsMaxJD - mObsMinJD) / 10.0
        Catch ex As Exception
        End Try
    End Function

    Private Function GetXAxisMaxOvershoot() As Double
        Try
            Dim mObsMinJD As Double = GetMinJD()
            Dim mObsMaxJD As Double = GetMaxJD()
            Return mObsMaxJD + (mObsMaxJD - mObsMinJD) / 10.0
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Same 10% padding on magnitude: 8..12 gives 7.6 here and 12.4 from GetYAxisMaxOvershoot.
    ''' </summary>
    Private Function GetYAxisMinOvershoot() As Double
        Try
            Dim mObsMinMag As Double = GetMinMag()
            Dim mObsMaxMag As Double = GetMaxMag()
            Return mObsMinMag - (mObsMaxMag - mObsMinMag) / 10.0
        Catch ex As Exception
        End Try
    End Function

    Private Function GetYAxisMaxOvershoot() As Double
        Try
            Dim mObsMinMag As Double = GetMinMag()
            Dim mObsMaxMag As Double = GetMaxMag()
            Return mObsMaxMag + (mObsMaxMag - mObsMinMag) / 10.0
        Catch ex As Exception
        End Try
    End Function


End Class
