' Retrieves a SkyMapper light curve around a sky position and spreads its rows over six
' observation sets, one for each filter letter u, v, g, r, i and z.
' SkyMapperInitializeModuleVariables must run first, because the window it stores is handed to the
' survey provider and owns the selection dialog. SkyMapper_GetObservations searches the position
' and lets the user pick when several objects match. It then downloads the chosen object's CSV and
' passes it to LoadSkyMapperCsvData. Option Compare Text makes the filter-letter and title
' comparisons case-insensitive. dlCompleted_SkyMapper separately records the text of a finished
' string download in module fields.
Option Compare Text

Imports System.Net
Imports System.Net.Http

Module File_SkyMapper

    Private SkyMapperObsWin As ObsWindow ' Replaces ObsWin in original module
    Private SkyMapperObsWinForm As ObsWindowForm

    ''' <summary>
    ''' Replaced on every SkyMapper_GetObservations call, so each search starts with a fresh
    ''' provider instance.
    ''' </summary>
    Private SkyMapperSurveyProviderAccess As SkyMapperSurveyProvider

    Private Const gid_EndRaDec As Short = 0
    Private Const gid_EndPhaser As Short = 1
    Private Const gid_StartRaDec As Short = 2
    Private Const gid_StartPhaser As Short = 3

    ''' <summary>
    ''' Text of the last successful download, written by dlCompleted_SkyMapper.
    ''' </summary>
    Private DownloadResult As String

    ''' <summary>
    ''' Becomes True only when a download finishes without error or cancellation.
    ''' </summary>
    Private DownloadCompletedTimeOutFlag As Boolean = False

    ''' <summary>
    ''' Must be called before SkyMapper_GetObservations, which gives this window to the provider and
    ''' uses its form as the dialog owner.
    ''' </summary>
    Public Sub SkyMapperInitializeModuleVariables(ByVal mParentObsWin As ObsWindow)

        SkyMapperObsWin = mParentObsWin
        SkyMapperObsWinForm = SkyMapperObsWin.ObsWinForm

    End Sub

    ''' <summary>
    ''' Returns True only if an object is found, chosen, downloaded and parsed. The six sets are
    ''' filled in place, and ObjectName is overwritten with the chosen title only after a successful
    ''' download. Rad is divided by 60 before the search, so Rad = 6 gives 0.1.
    ''' </summary>
    Public Function SkyMapper_GetObservations(ByRef uObsSet As ObsSet, ByRef vObsSet As ObsSet, ByRef gObsSet As ObsSet, ByRef rObsSet As ObsSet, ByRef iObsSet As ObsSet, ByRef zObsSet As ObsSet, ByVal RAdegrees As Double, ByVal DECdegrees As Double, ByVal Rad As Double, ByRef ObjectName As String) As Boolean

        Try

            SkyMapperSurveyProviderAccess = New SkyMapperSurveyProvider
            SkyMapperSurveyProviderAccess.ParentObsWin = SkyMapperObsWin

            Dim SearchResult As AstroSurveySearchResult(Of SkyMapperSearchResult) = New AstroSurveySearchResult(Of SkyMapperSearchResult)

            SearchResult = SkyMapperSurveyProviderAccess.SearchForLatestDataSinceDate(RAdegrees, DECdegrees, Rad / 60.0)

            ' Check result

            set_wait_cursor(True)

            ' A failed load and an empty hit list get the same message.
            If SearchResult.Status.Equals(SurveyRequestStatus.LOAD_FAILED) OrElse SearchResult.Records.Count = 0 Then
                MsgBox(gMsgBox_Panama_NoSurveyDataFound, MsgBoxStyle.Critical, gMsgBoxCaption_Panama_ObjectNotFound)
                set_wait_cursor(False)
                Return False
            End If

            Dim idx As Short
            ' With several hits the user chooses. A cancelled or unmatched choice returns -1,
            ' which makes Status False and skips the download without any message.
            If SearchResult.Records.Count > 1 Then
                idx = SkyMapper_SelectOneObjectFromHitList(SearchResult.Records)
            Else
                idx = 0
            End If

            Dim Status As Boolean = idx >= 0

            If Status Then
                Dim PsiRecord As SkyMapperSearchResult = SearchResult.Records.Item(idx)

                ' Only the record ID is sent; the second argument is fixed at 0.
                Dim LcRecord As AstroSurveyRecord(Of LightCurveCsvModel) = SkyMapperSurveyProviderAccess.GetLightCurveCSVByRecord(PsiRecord.ID, 0)

                If LcRecord.Status.Equals(SurveyRequestStatus.LOAD_SUCCESS) Then
                    ObjectName = PsiRecord.Title
                    ' ObjectName is set first because the parser writes the title into every
                    ' observation code and set description.
                    Status = LcRecord.LC.AsCsvString.Length > 0 AndAlso LoadSkyMapperCsvData(LcRecord.LC.AsCsvString, uObsSet, vObsSet, gObsSet, rObsSet, iObsSet, zObsSet, ObjectName)
                    LcRecord = Nothing
                Else
                    MsgBox(gMsgBox_Panama_NoSurveyDataFound, MsgBoxStyle.Critical, gMsgBoxCaption_Panama_ObjectNotFound)
                    Status = False
                End If

            End If

            SearchResult = Nothing

            set_wait_cursor(False)
            Return Status

        Catch ex As Exception
            ' Any exception during search, selection or download ends here with a message and
            ' False, and the status line is reset to Ready.
            Base.show_wait_cursor(False, gModuleName_WinPanama, Nothing, gUserInteraction_Ready_str)
            MsgBox(gMsgBox_Panama_RequestUrlFailed, MsgBoxStyle.Critical, gCaption_WPTools_KeplerLightCurveFile)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Turns line feeds into spaces, splits on spaces and reads each comma-containing token as JD,
    ''' magnitude, error and filter letter. The letter picks the target set, and a row is dropped
    ''' when its letter's set has no valid key. Each set has its own counter, so rows of different
    ''' filters may interleave. Every comma-containing token needs at least four fields, otherwise
    ''' the index raises and the whole load returns False.
    ''' </summary>
    Private Function LoadSkyMapperCsvData(ByVal data As String, ByRef u As ObsSet, ByRef v As ObsSet, ByRef g As ObsSet, ByRef r As ObsSet, ByRef i As ObsSet, ByRef z As ObsSet, ByVal Titel As String) As Boolean
        'returns true if successful

        Dim strArr1, strArr2 As String()
        Dim x1 As Long
        ' Each counter starts at 1 and stays one ahead of the rows stored in its set.
        Dim gi As Long = 1
        Dim ri As Long = 1
        Dim ii As Long = 1
        Dim zi As Long = 1
        Dim ui As Long = 1
        Dim vi As Long = 1

        Try

            strArr1 = Split(Replace(data, vbLf, " "), " ")

            ' Existing observations are cleared before parsing; r, z and v are cleared only inside
            ' the key checks on g, i and u respectively.
            If Base.IsValidKey(g.Key) Then
                ReDim g.obs(0)
                If Base.IsValidKey(r.Key) Then
                    ReDim r.obs(0)
                End If
            End If
            If Base.IsValidKey(i.Key) Then
                ReDim i.obs(0)
                If Base.IsValidKey(z.Key) Then
                    ReDim z.obs(0)
                End If
            End If
            If Base.IsValidKey(u.Key) Then
                ReDim u.obs(0)
                If Base.IsValidKey(v.Key) Then
                    ReDim v.obs(0)
                End If
            End If

            For x1 = 0 To strArr1.Length - 1

                strArr2 = Split(strArr1(CInt(x1)), ",")

                If strArr2.Length > 1 Then

                    ' Under Option Compare Text, "G" matches as well as "g". Rows whose letter is
                    ' none of the six fall through every branch and are ignored.
                    If strArr2(3) = "g" AndAlso Base.IsValidKey(g.Key) Then

                        ' The bound is gi while the row goes to gi-1, which leaves one spare slot
                        ' that the end of the method trims.
                        ReDim Preserve g.obs(0 To gi)

                        g.obs(gi - 1).jd = strArr2(0)
                        g.obs(gi - 1).mag = strArr2(1)
                        g.obs(gi - 1).mag_error = strArr2(2)
                        g.obs(gi - 1).Filter = "g"
                        g.obs(gi - 1).Active = True
                        g.obs(gi - 1).FainterThan = False
                        ' g and r share the server-info prefix for the observation code, while i,
                        ' z, u and v each use their own prefix; every code ends with the title and
                        ' "]".
                        g.obs(gi - 1).ObsCode = gUserInteraction_Panama_SkyMapper_ServerInfo_str & Titel & "]"
                        g.obs(gi - 1).ObsSetKey = g.Key

                        g.SetMinMaxJD(strArr2(0))
                        g.SetMinMaxMag(strArr2(1))

                        gi += 1

                    ElseIf strArr2(3) = "r" AndAlso Base.IsValidKey(r.Key) Then

                        ReDim Preserve r.obs(0 To ri)

                        r.obs(ri - 1).jd = strArr2(0)
                        r.obs(ri - 1).mag = strArr2(1)
                        r.obs(ri - 1).mag_error = strArr2(2)
                        r.obs(ri - 1).Filter = "r"
                        r.obs(ri - 1).Active = True
                        r.obs(ri - 1).FainterThan = False
                        r.obs(ri - 1).ObsCode = gUserInteraction_Panama_SkyMapper_ServerInfo_str & Titel & "]"
                        r.obs(ri - 1).ObsSetKey = r.Key

                        r.SetMinMaxJD(strArr2(0))
                        r.SetMinMaxMag(strArr2(1))

                        ri += 1

                    ElseIf strArr2(3) = "i" AndAlso Base.IsValidKey(i.Key) Then

                        ReDim Preserve i.obs(0 To ii)

                        i.obs(ii - 1).jd = strArr2(0)
                        i.obs(ii - 1).mag = strArr2(1)
                        i.obs(ii - 1).mag_error = strArr2(2)
                        i.obs(ii - 1).Filter = "i"
                        i.obs(ii - 1).Active = True
                        i.obs(ii - 1).FainterThan = False
                        i.obs(ii - 1).ObsCode = gUserInteraction_Panama_WPTools_ObsCodeSkyMapper3_str & Titel & "]"
                        i.obs(ii - 1).ObsSetKey = i.Key

                        i.SetMinMaxJD(strArr2(0))
                        i.SetMinMaxMag(strArr2(1))

                        ii += 1

                    ElseIf strArr2(3) = "z" AndAlso Base.IsValidKey(z.Key) Then

                        ReDim Preserve z.obs(0 To zi)

                        z.obs(zi - 1).jd = strArr2(0)
                        z.obs(zi - 1).mag = strArr2(1)
                        z.obs(zi - 1).mag_error = strArr2(2)
                        z.obs(zi - 1).Filter = "z"
                        z.obs(zi - 1).Active = True
                        z.obs(zi - 1).FainterThan = False
                        z.obs(zi - 1).ObsCode = gUserInteraction_Panama_WPTools_ObsCodeSkyMapper4_str & Titel & "]"
                        z.obs(zi - 1).ObsSetKey = z.Key

                        z.SetMinMaxJD(strArr2(0))
                        z.SetMinMaxMag(strArr2(1))

                        zi += 1

                    ElseIf strArr2(3) = "u" AndAlso Base.IsValidKey(u.Key) Then

                        ReDim Preserve u.obs(0 To ui)

                        u.obs(ui - 1).jd = strArr2(0)
                        u.obs(ui - 1).mag = strArr2(1)
                        u.obs(ui - 1).mag_error = strArr2(2)
                        u.obs(ui - 1).Filter = "u"
                        u.obs(ui - 1).Active = True
                        u.obs(ui - 1).FainterThan = False
                        u.obs(ui - 1).ObsCode = gUserInteraction_Panama_WPTools_ObsCodeSkyMapper1_str & Titel & "]"
                        u.obs(ui - 1).ObsSetKey = u.Key

                        u.SetMinMaxJD(strArr2(0))
                        u.SetMinMaxMag(strArr2(1))

                        ui += 1

                    ElseIf strArr2(3) = "v" AndAlso Base.IsValidKey(v.Key) Then

                        ReDim Preserve v.obs(0 To vi)

                        v.obs(vi - 1).jd = strArr2(0)
                        v.obs(vi - 1).mag = strArr2(1)
                        v.obs(vi - 1).mag_error = strArr2(2)
                        v.obs(vi - 1).Filter = "v"
                        v.obs(vi - 1).Active = True
                        v.obs(vi - 1).FainterThan = False
                        v.obs(vi - 1).ObsCode = gUserInteraction_Panama_WPTools_ObsCodeSkyMapper2_str & Titel & "]"
                        v.obs(vi - 1).ObsSetKey = v.Key

                        v.SetMinMaxJD(strArr2(0))
                        v.SetMinMaxMag(strArr2(1))

                        vi += 1

                    End If
                End If
            Next x1

            ' Each valid set is trimmed to its filled rows: two u rows leave ui at 3, so the bound
            ' becomes 1 and two elements remain. Observer is overwritten, while the server info
            ' and title are appended to the existing Description.
            If Base.IsValidKey(u.Key) Then
                ReDim Preserve u.obs(0 To ui - 2)
                u.Observer = gUserInteraction_Panama_ObserverSkyMapperHeader_str
                u.Description += gUserInteraction_Panama_SkyMapper_ServerInfo_str & Titel & "]"
            End If

            If Base.IsValidKey(v.Key) Then
                ReDim Preserve v.obs(0 To vi - 2)
                v.Observer = gUserInteraction_Panama_ObserverSkyMapperHeader_str
                v.Description += gUserInteraction_Panama_SkyMapper_ServerInfo_str & Titel & "]"
            End If

            If Base.IsValidKey(g.Key) Then
                ReDim Preserve g.obs(0 To gi - 2)
                g.Observer = gUserInteraction_Panama_ObserverSkyMapperHeader_str
                g.Description += gUserInteraction_Panama_SkyMapper_ServerInfo_str & Titel & "]"
            End If

            If Base.IsValidKey(r.Key) Then
                ReDim Preserve r.obs(0 To ri - 2)
                r.Observer = gUserInteraction_Panama_ObserverSkyMapperHeader_str
                r.Description += gUserInteraction_Panama_SkyMapper_ServerInfo_str & Titel & "]"
            End If

            If Base.IsValidKey(i.Key) Then
                ReDim Preserve i.obs(0 To ii - 2)
                i.Observer = gUserInteraction_Panama_ObserverSkyMapperHeader_str
                i.Description += gUserInteraction_Panama_SkyMapper_ServerInfo_str & Titel & "]"
            End If

            If Base.IsValidKey(z.Key) Then
                ReDim Preserve z.obs(0 To zi - 2)
                z.Observer = gUserInteraction_Panama_ObserverSkyMapperHeader_str
                z.Description += gUserInteraction_Panama_SkyMapper_ServerInfo_str & Titel & "]"
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Lists the titles of all hits in a dialog owned by the parent window's form and returns the
    ''' index of the chosen record. The caption starts with the hit count. Returns -1 on cancel,
    ''' when no title equals the selection, or on any exception.
    ''' </summary>
    Private Function SkyMapper_SelectOneObjectFromHitList(ByVal PSIDs As List(Of SkyMapperSearchResult)) As Short

        Try

            Dim Form As New ZTFLasairObjectSelectorWide
            Dim PanStarrsNames As New List(Of String)
            For Each PSID As SkyMapperSearchResult In PSIDs
                PanStarrsNames.Add(PSID.Title)
            Next
            Form.Text = PanStarrsNames.Count.ToString() & gUserInteraction_WinPanama_PanStarrsTextField1_str
            Form.ObjectNames_CB.DataSource = PanStarrsNames
            Form.StartPosition = FormStartPosition.CenterParent

            Dim Result As DialogResult = Form.ShowDialog(SkyMapperObsWin.ObsWinForm)

            If Result = DialogResult.OK Then

                Dim idx As Short = 0

                ' The index is recovered by matching titles, so when titles repeat the first match
                ' wins; the comparison ignores case because of Option Compare Text.
                For Each PSID As SkyMapperSearchResult In PSIDs
                    If PSID.Title = Form.SelectedName Then
                        Return idx
                    End If
                    idx += 1S
                Next

            Else
                Return -1
            End If

            Return -1

        Catch ex As Exception
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Completion handler for a string download. A cancelled or failed download leaves both fields
    ''' unchanged; otherwise the flag is raised and the result text is kept.
    ''' </summary>
    Private Sub dlCompleted_SkyMapper(sender As Object, e As DownloadStringCompletedEventArgs)

        If e.Cancelled = False AndAlso e.Error Is Nothing Then
            DownloadCompletedTimeOutFlag = True
            DownloadResult = e.Result
        End If

    End Sub

End Module
