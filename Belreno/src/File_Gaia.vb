' Fetches a Gaia light curve for a sky position and loads it into one observation set.
' GaiaInitializeModuleVariables must run first, because GetGaiaObservations passes the window it
' stores to the status messages. GetGaiaObservations searches by position and takes the first hit.
' It then downloads that target's light curve as CSV text and hands the text to LoadGaiaCsvData,
' which parses the rows into the set's obs array. Every step reports failure by returning False,
' and the wait cursor is switched off on each exit path.
Option Compare Text

Module File_Gaia

    Private GaiaObsWin As ObsWindow ' Replaces ObsWin in original module
    Private GaiaObsWinForm As ObsWindowForm

    Private Const gid_EndRaDec As Short = 0
    Private Const gid_EndPhaser As Short = 1
    Private Const gid_StartRaDec As Short = 2

    ''' <summary>
    ''' Keeps the parent window and its form for later status messages, so call this before
    ''' GetGaiaObservations.
    ''' </summary>
    Public Sub GaiaInitializeModuleVariables(ByVal mParentObsWin As ObsWindow)

        GaiaObsWin = mParentObsWin
        GaiaObsWinForm = GaiaObsWin.ObsWinForm

    End Sub

    Public Function GetGaiaObservations(ByRef gObsSet As ObsSet, ByRef ObjectName As String, ByVal gUnits As GaiaFluxUnits, ByVal gSource As GaiaSource, ByRef GaiaIdConvertedToAlerts As String) As Boolean

        Dim sName() As String

        Dim Status As Boolean

        Try

            set_wait_cursor(True)

            ' ObjectName must hold three space-separated parts, and the third is divided by 60 to
            ' give the search radius, so "10.5 -20.1 3" searches with radius 0.05. If there are
            ' fewer than three parts, the index raises and the Catch shows the failure message.
            sName = ObjectName.Split(" ")

            Dim SurveyProvider As GaiaSurveyProvider = New GaiaSurveyProvider

            Base.show_wait_cursor(True, gUserInteraction_SearchingSurveyData_str, GaiaObsWin, Con_GaiaModuleName)
            ' The search always uses GaiaDR3, whatever gSource says; gSource only affects the
            ' light-curve request below.
            Dim SearchResult As AstroSurveySearchResult(Of GaiaSearchResult) = SurveyProvider.SearchStarsForRaDecRadius(
                sName(0),
                sName(1),
                sName(2) / 60.0,
                GaiaSource.GaiaDR3)

            Base.show_wait_cursor(False, Con_GaiaModuleName, Nothing, gUserInteraction_Ready_str)

            If SearchResult.Records.Count = 0 Then
                MsgBox(gMsgBox_Panama_NoSurveyDataFound, MsgBoxStyle.Critical, gMsgBoxCaption_Panama_ObjectNotFound)
                set_wait_cursor(False)
                Return False
            End If

            ' Only the first hit is used; any further matches are ignored.
            Dim GaiaSearchRecord As GaiaSearchResult = SearchResult.Records.Item(0)

            ' For the alerts source, the search ID is replaced by the set's star name, so the
            ' light-curve request is keyed on that name.
            If gSource = GaiaSource.GaiaAlerts Then GaiaSearchRecord.ID = gObsSet.StarName

            Base.show_wait_cursor(True, gUserInteraction_WaitingForSurveyDataServerResponse_str, GaiaObsWin, Con_GaiaModuleName)

            Dim LcRecord As AstroSurveyRecord(Of LightCurveCsvModel) = SurveyProvider.GetLightcurveForTarget(GaiaSearchRecord.ID, gUnits, gSource, GaiaIdConvertedToAlerts)
            Base.show_wait_cursor(False, Con_GaiaModuleName, Nothing, gUserInteraction_Ready_str)

            If Not LcRecord.Status.Equals(SurveyRequestStatus.LOAD_SUCCESS) OrElse SearchResult.Records.Count = 0 Then
                set_wait_cursor(False)
                Return False
            End If

            set_wait_cursor(True)
            ' An empty CSV string short-circuits to False without calling the parser.
            Status = LcRecord.LC.AsCsvString.Length > 0 AndAlso LoadGaiaCsvData(LcRecord.LC.AsCsvString, gObsSet, gUserInteraction_Panama_GaiaString_str, gUnits, gSource)

            LcRecord = Nothing
            SearchResult = Nothing

            set_wait_cursor(False)
            Return Status

        Catch ex As Exception
            ' Both cursor helpers are reset because the exception can occur while either wait
            ' state is active.
            set_wait_cursor(False)
            Base.show_wait_cursor(False, Con_GaiaModuleName, Nothing, gUserInteraction_Ready_str)
            MsgBox(gMsgBox_Panama_GetSurveyObjectFailed, MsgBoxStyle.Critical, gMsgBoxCaption_Panama_SearchForSurveyObjectFailed)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Turns line feeds into spaces, splits on spaces and treats each token that contains a comma
    ''' as a row of JD, magnitude and optional error. Each row becomes an active G observation
    ''' tagged with ObsCodeName and the set key. Returns False if any assignment or call raises.
    ''' </summary>
    Private Function LoadGaiaCsvData(ByVal data As String, ByRef o As ObsSet, ByVal ObsCodeName As String, ByVal gUnits As GaiaFluxUnits, ByVal gSource As GaiaSource) As Boolean
        'returns true if successful

        Dim strArr1, strArr2 As String()
        Dim x1 As Long
        Dim i As Long = 1

        Try

            strArr1 = Split(Replace(data, vbLf, " "), " ")

            ' Old observations are cleared first when the key is valid, so a reload replaces them
            ' instead of appending.
            If Base.IsValidKey(o.Key) Then ReDim o.obs(0)

            For x1 = 0 To strArr1.Length - 1

                strArr2 = Split(strArr1(CInt(x1)), ",")

                If strArr2.Length > 1 Then

                    ' The array stays one slot longer than the rows filled: row i goes to index
                    ' i-1 while the upper bound is i. After three rows, i is 4 and the bounds are
                    ' 0 to 3.
                    ReDim Preserve o.obs(0 To i)

                    o.obs(i - 1).jd = strArr2(0)
                    o.obs(i - 1).mag = strArr2(1)
                    If strArr2.Length > 2 Then o.obs(i - 1).mag_error = strArr2(2)
                    o.obs(i - 1).Filter = "G"
                    o.obs(i - 1).Active = True
                    o.obs(i - 1).FainterThan = False
                    o.obs(i - 1).ObsCode = ObsCodeName
                    o.obs(i - 1).ObsSetKey = o.Key

                    o.SetMinMaxJD(strArr2(0))
                    o.SetMinMaxMag(strArr2(1))

                    i += 1
                End If
            Next x1

            If Base.IsValidKey(o.Key) Then
                ' Drops the spare slot: with i = 4 the bound becomes 2, leaving exactly the three
                ' parsed rows.
                ReDim Preserve o.obs(0 To i - 2)
                o.Observer = gUserInteraction_Panama_ObserverGaia_str
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function


    ' Module name shown with the wait and status messages (as gModuleName_WinPanama for SkyMapper).
    Private Const Con_GaiaModuleName As String = "Gaia"
End Module
