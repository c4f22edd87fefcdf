' Finds TESS light curves for a star and loads the chosen sectors into an observation window as
' observation sets. SetParentObsWin must run first, because every other routine works through the
' window and form it stores. TESS_GetStarDataSets creates the survey provider, searches by the
' three parts of the object name, and opens the dataset selector when a positive sector number is
' found. TESS_AddLC_ToWorkspace then downloads each selected sector through that same provider, so
' it depends on a search having run earlier. Each downloaded CSV is parsed into a new set and
' optionally divided by its median, and then the window, titles and Y-axis label are refreshed.
Imports System.Management
Imports Newtonsoft.Json
Imports InteractiveToolTip
Imports System.Net.Http
Imports System.Drawing

Module File_TESS

    ''' <summary>
    ''' These are shared by every routine in the module and are filled only by SetParentObsWin.
    ''' </summary>
    Private ParentObsWin As ObsWindow
    Private ParentObsWinForm As ObsWindowForm
    ''' <summary>
    ''' A new provider is created on each TESS_GetStarDataSets call and read by
    ''' TESS_AddLC_ToWorkspace, so downloads go through the provider of the latest search.
    ''' </summary>
    Private TESSsurvey As TessSurveyProvider
    Private TESSstar As TessSearchResult

    Public Sub SetParentObsWin(ByVal mParentObsWin As ObsWindow)

        ParentObsWin = mParentObsWin
        ParentObsWinForm = ParentObsWin.ObsWinForm

    End Sub


    ''' <summary>
    ''' Downloads each selected TIC/sector key, turns it into a new observation set and then
    ''' refreshes the window; a Nothing array returns at once.
    ''' </summary>
    Public Sub TESS_AddLC_ToWorkspace(ByVal DataSetKeys As TESSLightCurveID())

        Dim DataAvailableOnTessCacheServer As Boolean
        Dim options As TessSearchOptions
        Dim StarName As String
        Dim Result As Boolean = False
        Dim Counter As Int16

        Try
            set_wait_cursor(True)

            If (IsNothing(DataSetKeys)) Then Exit Sub

            ' The flag from Aware_Datasets is kept apart from the narrowed key list. The routine
            ' leaves early only when no key remains and the flag is False, and at the end the flag
            ' alone is enough to refresh the window.
            DataAvailableOnTessCacheServer = ParentObsWin.Aware_Datasets(DataSetKeys)
            DataSetKeys = ParentObsWin.Select_Datasets(DataSetKeys)

            If (DataSetKeys.Length = 0) AndAlso (Not (DataAvailableOnTessCacheServer)) Then
                set_wait_cursor(False)
                Exit Sub
            End If

            ' Flux type starts as PDCSAP and becomes SAP when the stored RawFlux setting is on;
            ' units follow the stored brightness type, and any other value keeps the default
            ' units.
            options = TessSearchOptions.GetDefaults()
            options.FluxType = TessFluxType.PDCSAP

            If Belreno.PM.TESSlcg.RawFlux Then options.FluxType = TessFluxType.SAP

            Select Case Belreno.PM.TESSlcg.BrightnessType

                Case PersistentMemory.eBrightnessType.cMagnitude
                    options.FluxUnits = TessFluxUnits.MAGNITUDES

                Case PersistentMemory.eBrightnessType.cFlux
                    options.FluxUnits = TessFluxUnits.FLUX

                Case PersistentMemory.eBrightnessType.cNormalizedFlux
                    options.FluxUnits = TessFluxUnits.NORMALIZEDFLUX

            End Select

            ' The progress dialog appears only when there is something to download, and it is
            ' dismissed after the loop whether or not any download succeeded.
            If (DataSetKeys.Length > 0) Then

                show_wait_cursor(True, Loc.JSONLoading, ParentObsWin, Loc.JSONLoadingTitle)

            End If

            For Counter = 0 To DataSetKeys.Length - 1

                ' One request is made per key, each with a one-element sector array, so keys for
                ' the same TIC are still fetched separately.
                Dim datafromserver = TESSsurvey.GetLightCurve(DataSetKeys(Counter).TICId, {DataSetKeys(Counter).SectorId}, options)

                If (datafromserver.Status.Equals(SurveyRequestStatus.LOAD_SUCCESS)) Then

                    StarName = Belreno.PM.TESSlcg.StarName
                    ' AndAlso skips the helper for an empty CSV, which gives False without
                    ' creating a set. A False result ends the loop, so later keys are not fetched,
                    ' while sets already added stay in the window.
                    Result = ((datafromserver.LC.AsCsvString.Length > 0) AndAlso (TESS_AddLC_ToWorkspace_Helper(datafromserver.LC.AsCsvString, StarName, DataSetKeys(Counter))))
                Else

                    MsgBox(Loc.JSONLoadingError, MsgBoxStyle.Critical, Loc.JSONLoadingTitle)
                    Result = False
                End If

                If Not (Result) Then Exit For

            Next


            show_wait_cursor(False, "", Nothing, "")

            ' Result holds only the outcome of the last key tried; with an empty key list it stays
            ' False and the refresh depends on the flag alone.
            If (Result) OrElse (DataAvailableOnTessCacheServer) Then

                ' Duplicates are removed before the set areas are recomputed and the window
                ' redrawn, so the drawing reflects the reduced list.
                ParentObsWinForm.ParentObsWin.removeDuplicateKeys()
                ParentObsWinForm.ParentObsWin.SetObsSetAreas()
                ParentObsWinForm.RedrawObsWin(True)

                ParentObsWinForm.TitleLabel.Text = Belreno.PM.TESSlcg.StarName

                TESS_LC_Adapt_Ylabel()

                ' With no sets in the window the form stays in its busy state; otherwise the star
                ' name is added to the used-names list, memory is saved at once, and
                ' TESSLCisBuilding is cleared.
                If (ParentObsWin.GetObsSetsCount = 0) Then

                    ParentObsWinForm.SetAllTitles()
                    ParentObsWinForm.LC_Busy_Working(True)

                Else

                    ParentObsWinForm.SetAllTitles()
                    ParentObsWinForm.LC_Busy_Working(False)

                    Belreno.PM.TESSlcg.UsedStarNamesList.Add(Belreno.PM.TESSlcg.StarName)
                    Belreno.PM.SaveMemoryNow()

                    'Set TESSLCisBuilding to false to indicate that 
                    'the TESSLC is no longer building
                    ParentObsWinForm.TESSLCisBuilding = False
                    Application.DoEvents()

                End If

            End If

            set_wait_cursor(False)

        Catch ex As Exception

            show_wait_cursor(False, "", Nothing, "")
            set_wait_cursor(False)

        End Try

    End Sub

    ''' <summary>
    ''' Chooses the Y-axis label prefix from the stored brightness type and the CorrectedFlux
    ''' setting, which is separate from the RawFlux setting used for the download. A magnitude label
    ''' is written only when the prefix is empty, so existing text is kept. For the two flux types
    ''' the prefix is also replaced when it already contains the flux name, ignoring case. Because
    ''' "SAP" is found inside "PDCSAP", a PDCSAP label is replaced by the SAP one when CorrectedFlux
    ''' is off. Both flux types set ReverseYAxis, while the magnitude case leaves it unchanged.
    ''' </summary>
    Private Sub TESS_LC_Adapt_Ylabel()

        Select Case Belreno.PM.TESSlcg.BrightnessType

            Case PersistentMemory.eBrightnessType.cMagnitude

                If (Belreno.PM.TESSlcg.CorrectedFlux) Then

                    If (ParentObsWinForm.YAxisTitleLabelPrefix.Length = 0) Then ParentObsWinForm.YAxisTitleLabelPrefix = "PDCSAP"
                Else

                    If (ParentObsWinForm.YAxisTitleLabelPrefix.Length = 0) Then ParentObsWinForm.YAxisTitleLabelPrefix = "SAP"
                End If

            Case PersistentMemory.eBrightnessType.cFlux

                If (Belreno.PM.TESSlcg.CorrectedFlux) Then

                    If (ParentObsWinForm.YAxisTitleLabelPrefix.Length = 0) OrElse
                        (InStr(ParentObsWinForm.YAxisTitleLabelPrefix, "PDCSAP", CompareMethod.Text) > 0) Then ParentObsWinForm.YAxisTitleLabelPrefix = "PDCSAP flux [e-/s]"
                Else

                    If (ParentObsWinForm.YAxisTitleLabelPrefix.Length = 0) OrElse
                        (InStr(ParentObsWinForm.YAxisTitleLabelPrefix, "SAP", CompareMethod.Text) > 0) Then ParentObsWinForm.YAxisTitleLabelPrefix = "SAP flux [e-/s]"
                End If

                ParentObsWinForm.ReverseYAxis = True

            Case PersistentMemory.eBrightnessType.cNormalizedFlux

                If (Belreno.PM.TESSlcg.CorrectedFlux) Then

                    If (ParentObsWinForm.YAxisTitleLabelPrefix.Length = 0) OrElse
                        (InStr(ParentObsWinForm.YAxisTitleLabelPrefix, "PDCSAP", CompareMethod.Text) > 0) Then ParentObsWinForm.YAxisTitleLabelPrefix = "PDCSAP norm. flux [e-/s]"
                Else

                    If (ParentObsWinForm.YAxisTitleLabelPrefix.Length = 0) OrElse
                        (InStr(ParentObsWinForm.YAxisTitleLabelPrefix, "SAP", CompareMethod.Text) > 0) Then ParentObsWinForm.YAxisTitleLabelPrefix = "SAP norm. flux [e-/s]"
                End If

                ParentObsWinForm.ReverseYAxis = True

        End Select

    End Sub

    ''' <summary>
    ''' Splits ObjectName on single spaces and passes the first three pieces to Search. A name with
    ''' fewer than three pieces raises an index error that the Catch absorbs without a message.
    ''' ObjectName itself is not changed.
    ''' </summary>
    Public Sub TESS_GetStarDataSets(ByRef ObjectName As String)

        Dim stars As AstroSurveySearchResult(Of TessSearchResult)
        Dim str() As String

        Try
            TESSsurvey = New TessSurveyProvider()
            stars = New AstroSurveySearchResult(Of TessSearchResult)()
            Dim options = TessSearchOptions.GetDefaults()

            str = ObjectName.Split(" ")

            show_wait_cursor(True, Loc.JSONLookUp, ParentObsWin, Loc.JSONLookUpTitle)

            stars = TESSsurvey.Search(str(0), str(1), str(2))

            show_wait_cursor(False, "", Nothing, "")

            ' A search whose records contain no positive sector number ends here with a message,
            ' and the selector is not opened.
            If (Not TESS_SectorsPresent(stars)) Then

                set_wait_cursor(False)
                MsgBox(Loc.JSONLoadingNoSCTsFound, MsgBoxStyle.Critical, Loc.JSONLoadingNoSCTsFoundTitle)
                Exit Sub

            End If

            TESS_DisplayDataselector(stars)
            set_wait_cursor(False)

        Catch ex As Exception

            show_wait_cursor(False, "", Nothing, "")
            set_wait_cursor(False)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True as soon as any record has a sector number above zero. Sectors of zero or below
    ''' are ignored, and an empty record list gives False.
    ''' </summary>
    Private Function TESS_SectorsPresent(ByVal stars As AstroSurveySearchResult(Of TessSearchResult)) As Boolean

        For Each star In stars.Records

            For Each sector In star.Sectors

                If (sector.Sector > 0) Then Return True

            Next

        Next

        Return False

    End Function

    Private Sub TESS_DisplayDataselector(ByVal stars As AstroSurveySearchResult(Of TessSearchResult))

        Try

            ' Only one selector is kept; if it is already visible it is brought forward, and the
            ' new search results are not handed to it.
            If ParentObsWinForm.TessDataSelectorVisible Then

                ParentObsWinForm.TESSDataSelector.BringToFront()
                Exit Sub

            End If

            ' A fresh selector receives the form and the search results; any error while building
            ' or placing it is swallowed.
            ParentObsWinForm.TESSDataSelector = New Form_TESSDatasetSelector()
            ParentObsWinForm.TESSDataSelector.SetParentWindow(ParentObsWinForm, stars)
            SetWindowPlacement(ParentObsWin.ObsWinForm, ParentObsWinForm.TESSDataSelector, eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Creates and registers a set before parsing, so its Key exists for every observation. It
    ''' returns False after a message when nothing usable was parsed. On success the busy cursor is
    ''' left on, and the caller turns it off.
    ''' </summary>
    Private Function TESS_AddLC_ToWorkspace_Helper(ByVal csv_string As String, StarName As String, ByVal DataSetKey As TESSLightCurveID) As Boolean

        Try

            set_wait_cursor(True)

            Dim TESSObsSet As New ObsSet()

            Call ParentObsWin.ObsSetAdd(TESSObsSet,
                                          Loc.JSONObserverName, "", Belreno.CM.ChooseNextColor(),
                                          Belreno.PM.TESSlcg.MarkerSize, Color.Silver, Belreno.PM.TESSlcg.ShowMagErrorBars, False)

            TESSObsSet.ParentObsWin = ParentObsWin
            ' This writes the form onto the shared window object reached through the set, not onto
            ' the set alone.
            TESSObsSet.ParentObsWin.ObsWinForm = ParentObsWinForm

            TESSObsSet.StarName = StarName
            If (DataSetKey.ShortCadence) Then

                TESSObsSet.Description = Loc.JSONObservationSetDesc1 + DataSetKey.TICId.ToString + Loc.JSONObservationSetDesc2 + DataSetKey.SectorId.ToString + Loc.JSONObservationSetDesc3

            Else

                TESSObsSet.Description = Loc.JSONObservationSetDesc4 + DataSetKey.TICId.ToString + Loc.JSONObservationSetDesc5 + DataSetKey.SectorId.ToString + Loc.JSONObservationSetDesc6

            End If

            If TESS_SetupObsSet(csv_string, TESSObsSet) Then

                ' Normalisation runs only after a successful parse and only for the
                ' normalized-flux setting; the other unit choices keep the values as delivered.
                If (Belreno.PM.TESSlcg.BrightnessType = PersistentMemory.eBrightnessType.cNormalizedFlux) Then TESS_NormaliseFluxes(TESSObsSet)

            Else

                ParentObsWinForm.ParentObsWin.ObsSetDelete(TESSObsSet.Key)
                ' After a parse failure the set is removed from the window and emptied, so the
                ' check below shows the bad-data message.
                ReDim TESSObsSet.obs(-1)

            End If

            ' A set whose first observation has no set key is treated the same as an empty one.
            If (TESSObsSet.obs.Count = 0) OrElse
           (IsNothing(TESSObsSet.obs(0).ObsSetKey)) Then

                set_wait_cursor(False)
                MsgBox(Loc.TESSErrorBadData, MsgBoxStyle.Critical, Loc.TESSErrorBadDataTitle)
                Return (False)

            End If

            set_wait_cursor(True)

            Return (True)

        Catch ex As Exception

            set_wait_cursor(False)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Each data row is one CSV line, "JD,value,error". Newlines become spaces and the text is
    ''' split on spaces, so a row must hold no spaces. Parsing stops at the first empty token, such
    ''' as the one after a trailing newline, and any conversion error returns False.
    ''' </summary>
    Private Function TESS_SetupObsSet(ByVal data As String, ByRef TargetObsSet As ObsSet) As Boolean

        Try
            Dim ar() As String = Split(Replace(data, LightCurveCsvModel.NEW_LINE, " ", , , CompareMethod.Text), " ", , CompareMethod.Text)

            Dim counter As Long

            counter = 1

            ' The array is sized one above the token count, then cut to the rows actually read.
            ' Example: tokens "r1", "r2", "" fill slots 0 and 1, the loop exits with counter 3,
            ' and counter - 2 = 1 keeps indexes 0 to 1.
            ReDim Preserve TargetObsSet.obs(ar.Count)

            For Each whole_line In ar

                If whole_line.Length = 0 Then Exit For
                Dim str() As String
                str = Split(whole_line, ",", , CompareMethod.Text)
                ' Column 0 is the time, column 1 is the brightness stored in Mag, and column 2 is
                ' its error; extra columns are ignored.
                TargetObsSet.obs(counter - 1).JD = CDbl(str(0))
                TargetObsSet.obs(counter - 1).Mag = CDbl(str(1))
                TargetObsSet.obs(counter - 1).mag_error = CDbl(str(2))
                TargetObsSet.obs(counter - 1).Filter = Loc.JSONObservationSetDefFilter
                TargetObsSet.obs(counter - 1).Active = True
                TargetObsSet.obs(counter - 1).FainterThan = False
                TargetObsSet.obs(counter - 1).ObsCode = Loc.JSONObservationSetObsCode
                TargetObsSet.obs(counter - 1).ObsSetKey = TargetObsSet.Key

                TargetObsSet.SetMinMaxJD(CDbl(str(0)))
                TargetObsSet.SetMinMaxMag(CDbl(str(1)))

                counter += 1

            Next

            ReDim Preserve TargetObsSet.obs(counter - 2)

            TargetObsSet.Observer = Loc.JSONObserverName

            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function

    ''' <summary>
    ''' The median comes from a sorted copy, so the observation order is kept, and then every value
    ''' and its error are divided by it. Example: 4, 2, 8, 6 sort to 2, 4, 6, 8, an even count, so
    ''' the median is (4 + 6) / 2 = 5 and 4 becomes 0.8. With 1, 3, 2 the middle sorted value 2 is
    ''' used. A median of zero makes the results infinite or NaN.
    ''' </summary>
    Private Sub TESS_NormaliseFluxes(ByRef thisobsset As ObsSet)

        'Normalises by the median

        Dim ArrayLength As Long = thisobsset.obs.Length
        Dim SortedMag(ArrayLength - 1) As Double
        Dim MedianMag As Double

        For CounterJD As Long = 0 To ArrayLength - 1
            SortedMag(CounterJD) = thisobsset.obs(CounterJD).mag
        Next

        Array.Sort(SortedMag)

        If (ArrayLength Mod 2 = 0) Then

            MedianMag = CDbl((SortedMag(ArrayLength / 2 - 1) + SortedMag(ArrayLength / 2)) / 2)

        Else

            MedianMag = CDbl((SortedMag((ArrayLength - 1) / 2)))

        End If

        For CounterJD As Long = 0 To ArrayLength - 1

            thisobsset.obs(CounterJD).mag /= MedianMag
            thisobsset.obs(CounterJD).mag_error /= MedianMag

            thisobsset.SetMinMaxMag(thisobsset.obs(CounterJD).mag)

        Next

    End Sub

End Module
