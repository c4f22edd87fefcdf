' Searches the Kepler or K2 survey for a target by name or by position, lets the user pick one hit
' and then its datasets, and loads each chosen dataset's CSV light curve into a new observation
' set of the observation window. Kepler1_Load must run first to bind the window. Kepler1_Search
' then creates the provider and stores the chosen target, and Kepler1_LoadData reads both. Each
' downloaded curve passes through InitializeKEPLER1, which creates the set, and Kepler1_GetLC,
' which parses the rows into it. After that, the window's areas, title and Y-axis label are
' refreshed.
Option Compare Text
Imports System.Runtime.InteropServices.Marshal
Imports Accord.Math

Module File_Kepler1
    ''' <summary>
    ''' Bound by Kepler1_Load; the loading, search and selector routines dereference these, so that
    ''' call has to come first.
    ''' </summary>
    Private mObsWin As ObsWindow
    Private gObsWin As ObsWindowForm
    ''' <summary>
    ''' Provider is created anew by each Kepler1_Search, and KeplerResult holds the hit chosen
    ''' there; Kepler1_LoadData downloads through the former and names stars from the latter's ID,
    ''' so a search must precede any load.
    ''' </summary>
    Private Provider As KeplerSurveyProvider
    Private KeplerResult As KeplerSearchResult
    Public Sub Kepler1_Load(mParentObsWin As ObsWindow)
        mObsWin = mParentObsWin
        gObsWin = mObsWin.ObsWinForm
    End Sub

    ''' <summary>
    ''' Downloads the given dataset keys one at a time, each into its own observation set, and stops
    ''' at the first failure.
    ''' </summary>
    Public Sub Kepler1_LoadData(DataSetKeys() As String, IsK2LightCurve As Boolean)
        Try
            If IsNothing(DataSetKeys) Then Exit Sub
            Call set_wait_cursor(True)
            ' The cancel check sees the whole key list before it is filtered; its answer alone can
            ' still trigger the refresh below when no dataset loads.
            Dim actionWasCancelled As Boolean = mObsWin.CancelTheAction(DataSetKeys)
            ' Keys already loaded are dropped, so an empty result skips the loop and leaves retVal
            ' False.
            DataSetKeys = mObsWin.OnlyNewDatasets(DataSetKeys)
            ' PDCSAP flux in magnitudes is the default; RawFlux switches to SAP and BrightnessFlux
            ' to flux units, independently of each other.
            Dim options As KeplerSearchOptions = KeplerSearchOptions.CreateInstance
            options.FluxType = KeplerFluxType.PDCSAP
            If Belreno.PM.Kepler1lcg.RawFlux Then options.FluxType = KeplerFluxType.SAP
            options.FluxUnits = KeplerFluxUnits.MAGNITUDES
            If Belreno.PM.Kepler1lcg.BrightnessFlux Then options.FluxUnits = KeplerFluxUnits.FLUX
            ' A single-element array is reused so that each SearchByDatasets call fetches exactly
            ' one dataset.
            Dim selectedDataSet(0) As String
            Dim retVal As Boolean
            Dim Obj As String
            For Each str As String In DataSetKeys.ToList()
                selectedDataSet(0) = str
                Dim res = Provider.SearchByDatasets(selectedDataSet, options)
                If res.Status.Equals(SurveyRequestStatus.LOAD_SUCCESS) Then
                    ' The star name is the prefix plus the ID of the target stored by
                    ' Kepler1_Search, e.g. an ID of 123 gives "Kepler 123". An empty CSV counts as
                    ' a failure without being parsed.
                    Obj = DUMMY_OBJECT_NAME_START_KEPLER1 & KeplerResult.ID
                    retVal = If(res.LC.AsCsvString.Length > 0, InitializeKEPLER1(res.LC.AsCsvString, Obj, str, IsK2LightCurve), False)
                    res = Nothing
                Else
                    If IsK2LightCurve Then
                        MsgBox(k2_error1, MsgBoxStyle.Critical, k2_error2)
                    Else
                        MsgBox(kep1_error1, MsgBoxStyle.Critical, kep1_error2)
                    End If
                    retVal = False
                End If

                ' The first failure ends the loop, so retVal is the outcome of the last dataset
                ' attempted; sets added before it stay in the window.
                If Not retVal Then Exit For
            Next
            If retVal Or actionWasCancelled Then
                gObsWin.ParentObsWin.SetObsSetAreas()
                gObsWin.TitleLabel.Text = Belreno.PM.Kepler1lcg.StarName
                SetYAxisTitlePrefix()
                ' With no sets left the chart is reset; otherwise the star name is remembered, the
                ' settings are saved and the building flag is cleared.
                If mObsWin.GetObsSetsCount = 0 Then
                    gObsWin.ChartReset()
                    gObsWin.ResetObservationSetStyle(True)
                Else
                    gObsWin.ResetObservationSetStyle(False)
                    Belreno.PM.Kepler1lcg.UsedStarNamesList.Add(Belreno.PM.Kepler1lcg.StarName)
                    Belreno.PM.SaveMemoryNow()
                    gObsWin.Kepler1LCIsBuilding = False
                    Application.DoEvents()
                End If
            End If
            Call set_wait_cursor(False)
        Catch ex As Exception
            Call set_wait_cursor(False)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the Y-axis title prefix. In flux units, the prefix switches between SAP and PDCSAP
    ''' flux only when it is empty or already names the other flux, so a custom prefix is kept; e.g.
    ''' "SAP flux" with CorrectedFlux set becomes "PDCSAP flux". In magnitudes, the prefix is filled
    ''' only when empty.
    ''' </summary>
    Private Sub SetYAxisTitlePrefix()
        If Belreno.PM.Kepler1lcg.BrightnessFlux Then
            If Belreno.PM.Kepler1lcg.CorrectedFlux Then
                If gObsWin.YAxisTitleLabelPrefix.Length = 0 OrElse InStr(gObsWin.YAxisTitleLabelPrefix, y_raw_flux, vbTextCompare) > 0 Then
                    gObsWin.YAxisTitleLabelPrefix = y_cor_flux
                End If
            Else
                If gObsWin.YAxisTitleLabelPrefix.Length = 0 OrElse InStr(gObsWin.YAxisTitleLabelPrefix, y_cor_flux, vbTextCompare) > 0 Then
                    gObsWin.YAxisTitleLabelPrefix = y_raw_flux
                End If
            End If
            ' The axis is set to reversed only in flux units; the magnitude branch leaves it as it
            ' was.
            gObsWin.ReverseYAxis = True
        Else
            If Belreno.PM.Kepler1lcg.CorrectedFlux Then
                If gObsWin.YAxisTitleLabelPrefix.Length = 0 Then gObsWin.YAxisTitleLabelPrefix = y_kep_cor_flux
            Else
                If gObsWin.YAxisTitleLabelPrefix.Length = 0 Then gObsWin.YAxisTitleLabelPrefix = y_kep_raw_flux
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds an empty set, fills it through Kepler1_GetLC and returns True only when at least one
    ''' observation carries a set key. On a parse failure, the set is removed again and its array
    ''' emptied so that the check below shows the error box. The description given at creation is
    ''' replaced by the dataset key.
    ''' </summary>
    Private Function InitializeKEPLER1(LightCurve As String, starName As String, DataSetKey As String, IsK2LightCurve As Boolean) As Boolean
        Try
            Call set_wait_cursor(True)
            Dim ObsSetA As New ObsSet
            If IsK2LightCurve Then
                mObsWin.ObsSetAdd(ObsSetA, K2_EMPTY_OBSSET_DESCRIPTION, "", Belreno.CM.ChooseNextColor(), Belreno.PM.Kepler1lcg.MarkerSize, Color.Silver, Belreno.PM.Kepler1lcg.ShowMagErrorBars, False)
            Else
                mObsWin.ObsSetAdd(ObsSetA, KEPLER1_EMPTY_OBSSET_DESCRIPTION, "", Belreno.CM.ChooseNextColor(), Belreno.PM.Kepler1lcg.MarkerSize, Color.Silver, Belreno.PM.Kepler1lcg.ShowMagErrorBars, False)
            End If
            ObsSetA.ParentObsWin = mObsWin
            ObsSetA.ParentObsWin.ObsWinForm = gObsWin
            ObsSetA.StarName = starName
            ObsSetA.Description = DataSetKey
            If Kepler1_GetLC(LightCurve, ObsSetA, starName, IsK2LightCurve) = True Then
            Else
                gObsWin.ParentObsWin.ObsSetDelete(ObsSetA.Key)
                ReDim ObsSetA.obs(-1)
            End If
            ' OrElse keeps obs(0) from being read when the array is empty.
            If ObsSetA.obs.Count = 0 OrElse IsNothing(ObsSetA.obs(0).ObsSetKey) Then
                Call set_wait_cursor(False)
                If IsK2LightCurve Then
                    MsgBox(k2_error4, vbCritical, k2_error5)
                Else
                    MsgBox(kep1_error4, vbCritical, kep1_error5)
                End If
                InitializeKEPLER1 = False
            Else
                ' The wait cursor stays on after success; Kepler1_LoadData turns it off after its
                ' loop.
                Call set_wait_cursor(True)
                InitializeKEPLER1 = True
            End If
        Catch ex As Exception
            Call set_wait_cursor(False)
            InitializeKEPLER1 = False
        End Try
    End Function
    ''' <summary>
    ''' Parses CSV rows of time, value and error. Line feeds become spaces and the text is split on
    ''' spaces, so rows must contain none. The array is sized one slot past the token count, filled
    ''' until the first empty token, then trimmed to k - 2. For "1,2,3\n4,5,6\n" the tokens are two
    ''' rows plus an empty one, so four slots are made, two are filled and k ends at 3, leaving
    ''' indices 0 and 1. Text with no rows leaves an empty array.
    ''' </summary>
    Private Function Kepler1_GetLC(LightZhongCurve As String, ByRef ObsSetA As ObsSet, objname As String, IsK2LightCurve As Boolean) As Boolean
        Try
            Dim SplitLC() As String = Split(Replace(LightZhongCurve, vbLf, Chr(32)), Chr(32))
            Dim k As Long = 1
            ReDim Preserve ObsSetA.obs(SplitLC.Count)
            For Each Val As String In SplitLC
                If Val.Length = 0 Then Exit For
                ' A row with fewer than three fields, or a non-numeric one, throws; the function
                ' then returns False and InitializeKEPLER1 deletes the set.
                Dim Val2() As String = Split(Val, ",", , vbTextCompare)
                ObsSetA.obs(k - 1).jd = (CDbl(Val2(0)))
                ObsSetA.obs(k - 1).mag = (CDbl(Val2(1)))
                ObsSetA.obs(k - 1).mag_error = (CDbl(Val2(2)))
                ObsSetA.obs(k - 1).Filter = (CON_CLEAR)
                ObsSetA.obs(k - 1).Active = True
                ObsSetA.obs(k - 1).FainterThan = False
                If IsK2LightCurve Then
                    ObsSetA.obs(k - 1).ObsCode = K2_OBSERVATORY_CODE
                Else
                    ObsSetA.obs(k - 1).ObsCode = KEPLER1_OBSERVATORY_CODE
                End If
                ObsSetA.obs(k - 1).ObsSetKey = ObsSetA.Key
                ObsSetA.SetJDStart(Val2(0))
                ObsSetA.SetJDEnd(Val2(0))
                k += 1
            Next
            SplitLC = Nothing
            ReDim Preserve ObsSetA.obs(k - 2)
            If IsK2LightCurve Then
                ObsSetA.Observer = K2_BLABEL
            Else
                ObsSetA.Observer = KEPLER1_BLABEL
            End If
            Kepler1_GetLC = True
        Catch ex As Exception
            Kepler1_GetLC = False
        End Try
    End Function

    ''' <summary>
    ''' Searches by name or position, lets the user choose when several targets match, stores the
    ''' choice and opens the dataset selector for it; a cancelled choice ends silently.
    ''' </summary>
    Public Sub Kepler1_Search(ByRef ObjectName As String, IsK2LC As Boolean)
        Try
            Provider = New KeplerSurveyProvider()
            Provider.ParentObsWin = mObsWin

            Dim searchRes As AstroSurveySearchResult(Of KeplerSearchResult) = New AstroSurveySearchResult(Of KeplerSearchResult)()

            Dim options As KeplerSearchOptions = KeplerSearchOptions.CreateInstance()

            ' Input starting with KIC or EPIC, in any case, is "name;radius" and is searched by
            ' name in the Kepler or K2 EPIC catalogue whatever IsK2LC says. Anything else is "ra
            ' dec radius" separated by spaces and is searched by position in the mission IsK2LC
            ' picks. The radius is divided by 60, so 30 is passed as 0.5.
            If Strings.Left(ObjectName.ToUpper, 3) = K2PLUS_QUERY_PREFIX Then
                Dim tokens() As String = ObjectName.Split(";")
                Dim objnm As String = tokens(0)
                Dim objrad As Double = tokens(1) / 60
                options.Radius = objrad
                searchRes = Provider.SearchByTargetName(objnm, Nothing, KeplerMission.KEPLER, options)
            ElseIf Strings.Left(ObjectName.ToUpper, 4) = K2PLUS_PREFIX Then
                Dim tokens() As String = ObjectName.Split(";")
                Dim objnm As String = tokens(0)
                Dim objrad As Double = tokens(1) / 60
                options.Radius = objrad
                searchRes = Provider.SearchByTargetName(objnm, Nothing, KeplerMission.K2EPIC, options)
            Else
                Dim tokens() As String = ObjectName.Split(Chr(32))
                If IsK2LC Then
                    searchRes = Provider.SearchByCoordinates(tokens(0), tokens(1), tokens(2) / 60, KeplerMission.K2EPIC)
                Else
                    searchRes = Provider.SearchByCoordinates(tokens(0), tokens(1), tokens(2) / 60, KeplerMission.KEPLER)
                End If
            End If


            Call set_wait_cursor(True)
            If searchRes.Status.Equals(SurveyRequestStatus.LOAD_FAILED) OrElse searchRes.Records.Count = 0 Then
                If IsK2LC Then
                    MsgBox(k2_error7, MsgBoxStyle.Critical, k2_error8)
                Else
                    MsgBox(kep1_error7, MsgBoxStyle.Critical, kep1_error8)
                End If
                Call set_wait_cursor(False)
                Exit Sub
            End If

            Dim iPSID As Short
            If searchRes.Records.Count > 1 Then
                ' more than one object found along the line of sight - choose one
                iPSID = Kepler1_SelectOneObjectFromHitList(searchRes.Records)
            Else
                iPSID = 0
            End If

            ' A negative index means the dialog was cancelled or no title matched.
            Dim OK As Boolean = iPSID >= 0
            Call set_wait_cursor(True)
            If OK Then
                KeplerResult = searchRes.Records(iPSID)
                Dim ary(KeplerResult.Datasets.Count - 1) As String
                For i As Short = 0 To KeplerResult.Datasets.Count - 1
                    ary(i) = KeplerResult.Datasets(i).DatasetKey
                Next
                Call ShowKeplerDatasetSelector(KeplerResult, IsK2LC)
            End If
            searchRes = Nothing
            Call set_wait_cursor(False)
        Catch ex As Exception
            Call set_wait_cursor(False)
        End Try
    End Sub

    ''' <summary>
    ''' Only one selector exists at a time. While it is open it is filled again with the new search's
    ''' target and brought to the front.
    ''' </summary>
    Private Sub ShowKeplerDatasetSelector(records As KeplerSearchResult, IsK2Light As Boolean)
        Try
            If gObsWin.KeplerDataSelectorVisible Then
                gObsWin.KeplerDataSelector.Init(gObsWin, records, IsK2Light)
                gObsWin.KeplerDataSelector.BringToFront()
            Else
                gObsWin.KeplerDataSelector = New Form_KeplerDatasetSelector
                gObsWin.KeplerDataSelector.Init(gObsWin, records, IsK2Light)
                gObsWin.KeplerDataSelector.Show()
                ' Only a newly created selector is placed at the top right of the observation
                ' window; a reused one keeps its position.
                Call SetWindowPlacement(mObsWin.ObsWinForm, gObsWin.KeplerDataSelector, eWindowPlacementMethod.cTopRightPlacement)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lists the hit titles in a dialog and returns the index of the first record whose title
    ''' equals the chosen name, compared case-insensitively under Option Compare Text; with
    ''' duplicate titles the first one wins. Cancel, no match or an exception gives -1.
    ''' </summary>
    Private Function Kepler1_SelectOneObjectFromHitList(PSIDs As List(Of KeplerSearchResult)) As Short
        Try
            Dim selector As New ZTFLasairObjectSelector
            Dim striputs As New List(Of String)
            For Each record As KeplerSearchResult In PSIDs
                striputs.Add(record.Title)
            Next
            selector.Text = striputs.Count.ToString & g_objs_txt
            selector.ObjectNames_CB.DataSource = striputs
            selector.StartPosition = FormStartPosition.CenterParent
            If selector.ShowDialog(mObsWin.ObsWinForm) = DialogResult.OK Then
                Dim jndx As Short = 0
                For Each record As KeplerSearchResult In PSIDs
                    If record.Title = selector.SelectedName Then
                        Kepler1_SelectOneObjectFromHitList = jndx
                        Exit Function
                    End If
                    jndx = jndx + 1
                Next
            Else
                Kepler1_SelectOneObjectFromHitList = -1
                Exit Function
            End If
            Kepler1_SelectOneObjectFromHitList = -1
        Catch ex As Exception
            Kepler1_SelectOneObjectFromHitList = -1
        End Try
    End Function

    ' Search-box prefixes, filter, observatory codes, observers and set descriptions.
    Private Const K2PLUS_QUERY_PREFIX As String = "KIC"
    Private Const K2PLUS_PREFIX As String = "EPIC"
    ''' <summary>
    ''' Prefixed to the chosen target's ID to form the star name of each loaded set.
    ''' </summary>
    Private Const DUMMY_OBJECT_NAME_START_KEPLER1 As String = "Kepler "
    Private Const CON_CLEAR As String = "CLEAR"
    Private Const KEPLER1_OBSERVATORY_CODE As String = "[Kepler]"
    Private Const K2_OBSERVATORY_CODE As String = "[K2]"
    Private Const KEPLER1_BLABEL As String = "Kepler"
    Private Const K2_BLABEL As String = "K2"
    Private Const KEPLER1_EMPTY_OBSSET_DESCRIPTION As String = "Kepler light curve"
    Private Const K2_EMPTY_OBSSET_DESCRIPTION As String = "K2 light curve"
    ' Y-axis title prefixes: flux (raw SAP, corrected PDCSAP) and the magnitudes made from them.
    Private Const y_raw_flux As String = "SAP flux"
    Private Const y_cor_flux As String = "PDCSAP flux"
    Private Const y_kep_raw_flux As String = "Kepler magnitude (SAP)"
    Private Const y_kep_cor_flux As String = "Kepler magnitude (PDCSAP)"
    ''' <summary>
    ''' Appended to the hit count for the dialog title, e.g. "3 objects found - choose one".
    ''' </summary>
    Private Const g_objs_txt As String = " objects found - choose one"
    ' Dataset download failed (1/2), no observations read (4/5), search found nothing (7/8).
    Private Const kep1_error1 As String = "The Kepler light curve could not be downloaded."
    Private Const kep1_error2 As String = "Kepler download error"
    Private Const kep1_error4 As String = "The Kepler light curve contains no observations."
    Private Const kep1_error5 As String = "Kepler light curve error"
    Private Const kep1_error7 As String = "No Kepler target was found for this name or position."
    Private Const kep1_error8 As String = "Kepler search error"
    Private Const k2_error1 As String = "The K2 light curve could not be downloaded."
    Private Const k2_error2 As String = "K2 download error"
    Private Const k2_error4 As String = "The K2 light curve contains no observations."
    Private Const k2_error5 As String = "K2 light curve error"
    Private Const k2_error7 As String = "No K2 target was found for this name or position."
    Private Const k2_error8 As String = "K2 search error"
End Module
