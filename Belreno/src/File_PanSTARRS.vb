' Imports one object's light curve from the Pan-STARRS catalogue web service into up to five
' per-band observation sets. The work runs in one line: search the sky around a position, pick one
' object name (asking the user when several match), download its CSV light curve, parse the rows
' into psObservation values and copy each row into the set for its band. Both downloads share the
' module fields result_ready and strResult with the single completion handler, so they must run
' one at a time. Folder_InitializeEnvironment must run before import, because the downloads and
' the name dialog use the stored parent window.
Option Compare Text

Module File_PanSTARRS
    'POST request Web API: https://catalogs.mast.stsci.edu/docs/panstarrs.html

    'GET request Web API: http://gsss.stsci.edu/webservices/vo/CatalogSearch.aspx?

    'Column Name	 Data Type	 Description
    'ObjID strin (final unique ID)
    'RA		float64	 (deg) (J2000)
    'Dec		float64	 (deg) (J2000)
    'ObjInfoFlag		 int32	Bitmask (detail)
    'QualityFlag int32	Inclusive OR of detections (detail)
    'rMeanKronMag		float32	 (AB mag)
    'rMeanKronMagErr		float32	 (mag)
    'rMeanPSFMag		float32	 (AB mag)
    'rMeanPSFMagErr		float32	 (mag)
    'iMeanKronMag		float32	 (AB mag)
    'iMeanKronMagErr		float32	 (mag)
    'iMeanPSFMag		float32	 (AB mag)
    'iMeanPSFMagErr		float32	 (mag)

    Private iParentObsWin As ObsWindow
    ''' <summary>
    ''' Equals 2.5 / ln(10), the factor that turns a relative flux error into a magnitude error.
    ''' </summary>
    Private Const MILLI_JY_2_MAG As Double = 1.0857362


    ''' <summary>
    ''' Written by cmbQueryPS_DownloadStringCompleted and polled by the download loops; each
    ''' download clears it before starting so an earlier result cannot end the wait.
    ''' </summary>
    Private result_ready As Boolean = False
    ''' <summary>
    ''' Holds the raw text of the latest successful download; both download functions read it right
    ''' after their wait loop ends.
    ''' </summary>
    Private strResult As String

    ''' <summary>
    ''' Stores the owning window; it is used for the wait cursor, the cancel flag and as the owner
    ''' of the selection dialog.
    ''' </summary>
    Public Sub Folder_InitializeEnvironment(mParentObsWin As ObsWindow)
        iParentObsWin = mParentObsWin
    End Sub
    ''' <summary>
    ''' Runs search, selection, download, parsing and placement in order and returns True only if
    ''' every step succeeds. Quality is given as a percentage and is divided by 100 before rows are
    ''' marked active. Any exception is swallowed and gives False.
    ''' </summary>
    Public Function import(ByRef gObsSet As ObsSet, ByRef rObsSet As ObsSet, ByRef iObsSet As ObsSet, ByRef zObsSet As ObsSet, ByRef yObsSet As ObsSet, ByVal RAdegrees As Double, ByVal DECdegrees As Double, ByVal Rad As Double, ByVal Quality As Double) As Boolean
        Dim ObjectNames() As String = Nothing
        Dim psObjects() As psObservation = Nothing
        Try


            ' The radius goes through a string into an integer, so a fractional value is rounded
            ' to a whole number before it is turned into degrees.
            Dim success = Download_Search(RAdegrees.ToString, DECdegrees.ToString, CInt(Rad.ToString), "mean", ObjectNames)
            If Not success Then Return False
            ' An empty search reply returns True but leaves ObjectNames as Nothing, so this branch
            ' is what reports "nothing found" to the user.
            If IsNothing(ObjectNames) Then
                MsgBox(Lang.StringTable.ZTFDownloadFailed, vbCritical, Lang.StringTable.PanSTARRSLightCurveImportError)
                Base.set_wait_cursor(False)
                Return False
            End If
            Dim selected_name As String
            If ObjectNames.Length > 1 Then
                selected_name = SelectLCByName(ObjectNames)
            Else
                selected_name = ObjectNames(0)
            End If

            ' A cancelled dialog yields an empty name, so success turns False and every later
            ' AndAlso step is skipped.
            success = selected_name.Length > 1
            Dim ObjectInfo() As String = Nothing
            success = success AndAlso Download_Object_Info(selected_name, Lang.StringTable.PanSTARRSLightCurveImportGettingLC, ObjectInfo)

            Base.set_wait_cursor(True)

            success = success AndAlso Parse_PanSTARRS_LC_json(Quality / 100.0, ObjectInfo, psObjects)
            success = success AndAlso PlaceObs_on_ObsSet(gObsSet, rObsSet, iObsSet, zObsSet, yObsSet, psObjects, selected_name)
            Base.set_wait_cursor(False)

            Return success

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the observation list of each set whose key is valid and appends the rows of
    ''' matching band; sets with an invalid key are left untouched. Because of Option Compare Text
    ''' the band letters match regardless of case.
    ''' </summary>
    Private Function PlaceObs_on_ObsSet(ByRef g_ObsSet As ObsSet,
                                        ByRef r_ObsSet As ObsSet,
                                        ByRef i_ObsSet As ObsSet,
                                        ByRef z_ObsSet As ObsSet,
                                        ByRef y_ObsSet As ObsSet,
                                        ByVal psObs() As psObservation,
                                        ObjectName As String) As Boolean


        ' Each index is one past the number of rows stored. ReDim Preserve obs(index) then leaves
        ' one spare slot at the end, and that slot is trimmed after the loop.
        Dim g_index As Int64 = 1
        Dim r_index As Int64 = 1
        Dim i_index As Int64 = 1
        Dim z_index As Int64 = 1
        Dim y_index As Int64 = 1

        ' The first comma-separated part of the chosen name goes into each row's observation code.
        Dim nameParts() As String = ObjectName.Split(",")

        Try

            ' Resetting to obs(0) leaves a single spare slot, the starting state that the append
            ' pattern below expects.
            If IsValidKey(g_ObsSet.Key) Then
                ReDim g_ObsSet.obs(0)
                If IsValidKey(r_ObsSet.Key) Then ReDim r_ObsSet.obs(0)
            End If
            If IsValidKey(i_ObsSet.Key) Then
                ReDim i_ObsSet.obs(0)
                If IsValidKey(z_ObsSet.Key) Then ReDim z_ObsSet.obs(0)
            End If
            If IsValidKey(y_ObsSet.Key) Then ReDim y_ObsSet.obs(0)

            For j As Int64 = 0 To psObs.Length - 1
                If psObs(j).Filter = "g" AndAlso IsValidKey(g_ObsSet.Key) Then
                    ReDim Preserve g_ObsSet.obs(g_index)
                    g_ObsSet.obs(g_index - 1).jd = psObs(j).jd
                    g_ObsSet.obs(g_index - 1).mag = psObs(j).mag
                    g_ObsSet.obs(g_index - 1).mag_error = psObs(j).mag_error
                    g_ObsSet.obs(g_index - 1).Filter = "g"
                    g_ObsSet.obs(g_index - 1).Active = psObs(j).active

                    g_ObsSet.obs(g_index - 1).FainterThan = False
                    g_ObsSet.obs(g_index - 1).ObsCode = Lang.StringTable.PanSTARRS_code & nameParts(0) & "]"
                    g_ObsSet.obs(g_index - 1).ObsSetKey = g_ObsSet.Key

                    g_ObsSet.SetMinMaxJD(psObs(j).jd)
                    g_ObsSet.SetMinMaxMag(psObs(j).mag)
                    g_index += 1
                ElseIf psObs(j).Filter = "r" AndAlso IsValidKey(r_ObsSet.Key) Then
                    ReDim Preserve r_ObsSet.obs(r_index)
                    r_ObsSet.obs(r_index - 1).jd = psObs(j).jd
                    r_ObsSet.obs(r_index - 1).mag = psObs(j).mag
                    r_ObsSet.obs(r_index - 1).mag_error = psObs(j).mag_error
                    r_ObsSet.obs(r_index - 1).Filter = "r"
                    r_ObsSet.obs(r_index - 1).Active = psObs(j).active

                    r_ObsSet.obs(r_index - 1).FainterThan = False
                    r_ObsSet.obs(r_index - 1).ObsCode = Lang.StringTable.PanSTARRSr_code & nameParts(0) & "]"
                    r_ObsSet.obs(r_index - 1).ObsSetKey = r_ObsSet.Key

                    r_ObsSet.SetMinMaxJD(psObs(j).jd)
                    r_ObsSet.SetMinMaxMag(psObs(j).mag)
                    r_index += 1
                ElseIf psObs(j).Filter = "i" AndAlso IsValidKey(i_ObsSet.Key) Then
                    ReDim Preserve i_ObsSet.obs(i_index)
                    i_ObsSet.obs(i_index - 1).jd = psObs(j).jd
                    i_ObsSet.obs(i_index - 1).mag = psObs(j).mag
                    i_ObsSet.obs(i_index - 1).mag_error = psObs(j).mag_error
                    i_ObsSet.obs(i_index - 1).Filter = "i"
                    i_ObsSet.obs(i_index - 1).Active = psObs(j).active

                    i_ObsSet.obs(i_index - 1).FainterThan = False
                    i_ObsSet.obs(i_index - 1).ObsCode = Lang.StringTable.PanSTARRSi_code & nameParts(0) & "]"
                    i_ObsSet.obs(i_index - 1).ObsSetKey = i_ObsSet.Key

                    i_ObsSet.SetMinMaxJD(psObs(j).jd)
                    i_ObsSet.SetMinMaxMag(psObs(j).mag)
                    i_index += 1
                ElseIf psObs(j).Filter = "z" AndAlso IsValidKey(z_ObsSet.Key) Then
                    ReDim Preserve z_ObsSet.obs(z_index)
                    z_ObsSet.obs(z_index - 1).jd = psObs(j).jd
                    z_ObsSet.obs(z_index - 1).mag = psObs(j).mag
                    z_ObsSet.obs(z_index - 1).mag_error = psObs(j).mag_error
                    z_ObsSet.obs(z_index - 1).Filter = "z"
                    z_ObsSet.obs(z_index - 1).Active = psObs(j).active

                    z_ObsSet.obs(z_index - 1).FainterThan = False
                    z_ObsSet.obs(z_index - 1).ObsCode = Lang.StringTable.PanSTARRSz_code & nameParts(0) & "]"
                    z_ObsSet.obs(z_index - 1).ObsSetKey = z_ObsSet.Key

                    z_ObsSet.SetMinMaxJD(psObs(j).jd)
                    z_ObsSet.SetMinMaxMag(psObs(j).mag)
                    z_index += 1
                ElseIf psObs(j).Filter = "y" AndAlso IsValidKey(y_ObsSet.Key) Then
                    ReDim Preserve y_ObsSet.obs(y_index)
                    y_ObsSet.obs(y_index - 1).jd = psObs(j).jd
                    y_ObsSet.obs(y_index - 1).mag = psObs(j).mag
                    y_ObsSet.obs(y_index - 1).mag_error = psObs(j).mag_error
                    y_ObsSet.obs(y_index - 1).Filter = "y"
                    y_ObsSet.obs(y_index - 1).Active = psObs(j).active

                    y_ObsSet.obs(y_index - 1).FainterThan = False
                    y_ObsSet.obs(y_index - 1).ObsCode = Lang.StringTable.PanSTARRSy_code & nameParts(0) & "]"
                    y_ObsSet.obs(y_index - 1).ObsSetKey = y_ObsSet.Key

                    y_ObsSet.SetMinMaxJD(psObs(j).jd)
                    y_ObsSet.SetMinMaxMag(psObs(j).mag)
                    y_index += 1
                End If
            Next
            ' Cutting back to index - 2 removes the spare slot. For example, three g rows leave
            ' g_index at 4, and obs(2) keeps exactly three entries.
            If IsValidKey(g_ObsSet.Key) Then
                ReDim Preserve g_ObsSet.obs(g_index - 2)
                g_ObsSet.Observer = Lang.StringTable.PanSTARRSObserver
                g_ObsSet.Description &= Lang.StringTable.PanSTARRS_imported_from & ObjectName & "]"
            End If
            If IsValidKey(r_ObsSet.Key) Then
                ReDim Preserve r_ObsSet.obs(r_index - 2)
                r_ObsSet.Observer = Lang.StringTable.PanSTARRS_r_filterObserver
                r_ObsSet.Description &= Lang.StringTable.PanSTARRS_r_imported_from & ObjectName & "]"
            End If
            If IsValidKey(i_ObsSet.Key) Then
                ReDim Preserve i_ObsSet.obs(i_index - 2)
                i_ObsSet.Observer = Lang.StringTable.PanSTARRS_i_filterObserver
                i_ObsSet.Description &= Lang.StringTable.PanSTARRS_i_imported_from & ObjectName & "]"
            End If
            If IsValidKey(z_ObsSet.Key) Then
                ReDim Preserve z_ObsSet.obs(z_index - 2)
                z_ObsSet.Observer = Lang.StringTable.PanSTARRS_z_filterObserver
                z_ObsSet.Description &= Lang.StringTable.PanSTARRS_z_imported_from & ObjectName & "]"
            End If
            If IsValidKey(y_ObsSet.Key) Then
                ReDim Preserve y_ObsSet.obs(y_index - 2)
                y_ObsSet.Observer = Lang.StringTable.PanSTARRS_y_filterObserver
                y_ObsSet.Description &= Lang.StringTable.PanSTARRS_y_imported_from & ObjectName & "]"
            End If

            Return True
        Catch ex As Exception
            Base.set_wait_cursor(False)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Queries the catalogue search for objects around the position and returns their names, one
    ''' per line, sorted. It returns False after a timeout, a user cancel or an exception, and tells
    ''' the user which one happened.
    ''' </summary>
    Private Function Download_Search(ByVal RAdegrees As String,
                                     ByVal DECdegrees As String,
                                     ByVal searchRadius As Integer,
                                     Target As String,
                                     ByRef ObjectNames() As String) As Boolean

        Const URL_BASE1 = "http://gsss.stsci.edu/webservices/vo/"
        Const CATALOG = "catalog=PSLSm"
        Const TARGET_VARIABLE = "targetvariable=VAR_5s"
        Dim URL_BASE2 As String = "CatalogSearch.aspx?"
        Dim ITEMFILTER As String = "&itemFilter=" + TARGET_VARIABLE
        Dim RA As String = "&ra=" + RAdegrees
        Dim DEC As String = "&dec=" + DECdegrees
        ' The radius is divided by 3600, so 10 becomes about 0.00278 in the request.
        Dim SR As String = "&SR=" + (searchRadius / 3600.0).ToString
        Dim FORMAT As String = "&format=json&"
        Dim QUALITY As String = "&quality=2"
        Dim url As String

        Try

            url = URL_BASE1 + Target + "/" + URL_BASE2 + CATALOG + FORMAT + RA + DEC + SR + ITEMFILTER + QUALITY
            Dim client As New System.Net.WebClient()
            ' The wait cursor's state is what signals a timeout to the loop below, so it must be
            ' shown before the wait time is set and the download starts.
            Base.show_wait_cursor(True, Lang.StringTable.SearchingForPanSTARRSLightCurves, iParentObsWin, "")
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            ' A new WebClient is made on each call, and the shared handler is attached to that
            ' client only.
            AddHandler client.DownloadStringCompleted, AddressOf cmbQueryPS_DownloadStringCompleted
            result_ready = False
            Base.set_wait_time(60.0)
            client.DownloadStringAsync(New Uri(url))
            ' Polls every 0.1 s. The loop ends only when a result arrives, the wait cursor
            ' switches off (timeout) or the user cancels. A failed download never sets
            ' result_ready, so it ends by timeout or cancel.
            While Not result_ready AndAlso Base.circular_wait_cursor AndAlso Not iParentObsWin.CircularWaitCursorCanceled
                Base.wait(0.1, False)
            End While
            If Not Base.circular_wait_cursor Then
                Base.show_wait_cursor(False, "", Nothing, "")
                MsgBox(Lang.StringTable.TimedOut, vbCritical, Lang.StringTable.SearchTimedOut)
                Return False
            End If
            Base.hide_wait_cursor()
            If iParentObsWin.CircularWaitCursorCanceled Then
                Base.show_wait_cursor(False, "", Nothing, "")
                MsgBox(Lang.StringTable.UserInterrupt, vbCritical, Lang.StringTable.SearchInterrupted)
                Return False
            End If
            Base.show_wait_cursor(False, "", Nothing, "")
            Base.set_wait_cursor(True)
            ' An empty reply counts as success with no names; import then reports it.
            If strResult.Length = 0 Then Return True
            ' Strips the text "data" and the catalogue header marker from the reply before it is
            ' split into lines. The match ignores case.
            strResult = Replace(strResult, "data", "", 1, -1, CompareMethod.Text)
            strResult = Replace(strResult, "## Catalog """, "", 1, -1, CompareMethod.Text)
            ObjectNames = Split(strResult, vbCrLf, -1, CompareMethod.Text)
            ' Drops the last element, the text after the final CRLF, before sorting.
            ReDim Preserve ObjectNames(ObjectNames.Count - 2)
            Array.Sort(ObjectNames)
            Return True
        Catch ex As Exception
            Base.show_wait_cursor(False, "", Nothing, "")
            MsgBox(Lang.StringTable.UnknownError, vbCritical, Lang.StringTable.SearchFailed)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Downloads the CSV light curve for the chosen object and returns its data lines without the
    ''' header. Target is passed straight into the URL path.
    ''' </summary>
    Private Function Download_Object_Info(ByVal ObjectName As String,
                                           Target As String,
                                           ByRef ObjectInfo() As String) As Boolean


        ' The catalogue id is taken from the second comma-separated part of the name, so a name
        ' without a comma throws and ends up in the Catch.
        Dim nameParts() As String = ObjectName.Split(",")
        ObjectName = Lang.StringTable.Edrn + nameParts(1).Trim

        Const CATALOG_NAME = "PSLSm"
        ' These fixed filters are added to every light-curve request, alongside the string-table
        ' URL parts.
        Const FILTER_MAGS = "&medianKMag<=25&meanKMagErr<=0.5"
        Const QUALITY = "&quality=2"
        Dim URL_BASE As String = "light_cvs_output.aspx?"
        Dim FILTERS As String = FILTER_MAGS + QUALITY

        Dim url As String
        Try
            url = Lang.StringTable.GET_URL + Target + "/" + URL_BASE + Lang.StringTable.catalog + CATALOG_NAME + Lang.StringTable.FormatCSV + Lang.StringTable.objectid + ObjectName + FILTERS
            Dim client As New System.Net.WebClient()
            Base.show_wait_cursor(True, Lang.StringTable.SearchingForPSLC, iParentObsWin, "")
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            AddHandler client.DownloadStringCompleted, AddressOf cmbQueryPS_DownloadStringCompleted
            result_ready = False
            Base.set_wait_time(60.0)
            client.DownloadStringAsync(New Uri(url))
            While Not result_ready AndAlso Base.circular_wait_cursor AndAlso Not iParentObsWin.CircularWaitCursorCanceled
                Base.wait(0.1, False)
            End While
            If Not Base.circular_wait_cursor Then
                Base.show_wait_cursor(False, "", Nothing, "")
                MsgBox(Lang.StringTable.TimedOut, vbCritical, Lang.StringTable.SearchTimedOut)
                Return False
            End If
            Base.hide_wait_cursor()
            If iParentObsWin.CircularWaitCursorCanceled Then
                Base.show_wait_cursor(False, "", Nothing, "")
                MsgBox(Lang.StringTable.UserInterrupt, vbCritical, Lang.StringTable.SearchInterrupted)
                Return False
            End If
            Base.show_wait_cursor(False, "", Nothing, "")
            Base.set_wait_cursor(True)
            ' Splitting on the string-table line separator gives the header as element 0. The copy
            ' skips it, so 5 lines become 4 entries in ObjectInfo.
            Dim str() = Split(strResult, Lang.StringTable.karaket_newline, -1, CompareMethod.Text)
            ReDim Preserve ObjectInfo(str.Length - 2)
            Array.Copy(str, 1, ObjectInfo, 0, str.Length - 1)
            Return True

        Catch ex As Exception
            Base.show_wait_cursor(False, "", Nothing, "")
            MsgBox(Lang.StringTable.UnknownError, vbCritical, Lang.StringTable.SearchFailed)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Turns CSV rows into psObservation values. Columns are used as 0 = time, 1 = band code, 2 =
    ''' flux, 3 = flux error and 4 = frame quality. Rows whose error and quality are both -999 are
    ''' skipped.
    ''' </summary>
    Private Function Parse_PanSTARRS_LC_json(Quality As Double,
                                             ByVal ObjectInfo() As String,
                                             ByRef psObs() As psObservation) As Boolean
        Dim mag As Double, mag_err As Double, i As Double, frame_quality As Double
        Dim pos As Int64 = 0
        Try
            ' The array starts oversized and is trimmed to the number of rows actually kept once
            ' the loop ends.
            ReDim psObs(ObjectInfo.Length)
            ' The loop stops one short of the end, so the final element after the last separator
            ' is never parsed.
            For j As Int64 = 0 To ObjectInfo.Length - 2
                Dim onePTFrame() = Split(ObjectInfo(j), ",", -1, CompareMethod.Text)
                If onePTFrame(3) = -999 AndAlso onePTFrame(4) = -999 Then Continue For 'Bad observation

                mag = ConvertToMag(onePTFrame(2))
                mag_err = err_to_mag_err(onePTFrame(3), onePTFrame(2))
                ' Adding 2400000.5 turns a modified Julian date into a Julian date.
                i = CDbl(onePTFrame(0)) + 2400000.5 'HJD


                'bands: 1=g, 2=r, 3=i, 4=z, 5=y
                Dim filt As String
                Select Case onePTFrame(1)
                    Case "1"
                        filt = "g"
                    Case "2"
                        filt = "r"
                    Case "3"
                        filt = "i"
                    Case "4"
                        filt = "z"
                    Case "5"
                        filt = "y"
                End Select

                'Add the LC data to return object
                psObs(pos).jd = i
                psObs(pos).mag = mag
                psObs(pos).mag_error = mag_err
                psObs(pos).Filter = filt

                frame_quality = CDbl(onePTFrame(4))
                ' A row is active when its quality is at least the threshold. With a 75 % setting,
                ' a quality of 0.8 is active and 0.7 is not.
                psObs(pos).active = (frame_quality >= Quality)
                pos += 1
            Next
            ' pos counts the rows kept, so the array ends up holding exactly those rows.
            ReDim Preserve psObs(pos - 1)
            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function
#Region "Helper Functions"
    Private Function ConvertToMag(flux_mJy As Double) As Double
        ' Gives the magnitude of the flux relative to 3631. A flux of 3631 gives 0, and 36.31
        ' gives 5.
        Return -2.5 * Math.Log10(flux_mJy / 3631.0)
    End Function
    ''' <summary>
    ''' Uses the first-order error of -2.5·log10(f): an error of 0.1 on a flux of 10 gives about
    ''' 0.0109 mag.
    ''' </summary>
    Private Function err_to_mag_err(fluxerr_mJy As Double, flux_mJy As Double) As Double
        'd_mag = 1.0857362 * df_f
        Return MILLI_JY_2_MAG * fluxerr_mJy / flux_mJy
    End Function
    ''' <summary>
    ''' Shows a modal list of candidate names with the count in the title. It returns the chosen
    ''' name on OK, and an empty string on any other result.
    ''' </summary>
    Private Function SelectLCByName(ByVal ObjectNames() As String) As String
        Try
            Dim sel_ptf_obj As New ZTFLasairObjectSelectorWide
            Dim SelectList As New List(Of String)
            SelectList = ObjectNames.ToList
            sel_ptf_obj.Text = ObjectNames.Count.ToString + Lang.StringTable.lightcurvesfound
            sel_ptf_obj.ObjectNames_CB.DataSource = SelectList
            sel_ptf_obj.StartPosition = FormStartPosition.CenterParent
            If sel_ptf_obj.ShowDialog(iParentObsWin.ObsWinForm) = DialogResult.OK Then
                Return sel_ptf_obj.SelectedName
            Else
                Return ""
            End If
        Catch ex As Exception
            Return vbNullString
        End Try

    End Function
    ''' <summary>
    ''' Shared by both downloads. A cancelled or failed download leaves result_ready False and
    ''' strResult unchanged, so the waiting loop ends only by timeout or cancel.
    ''' </summary>
    Private Sub cmbQueryPS_DownloadStringCompleted(ByVal sender As Object,
                         ByVal e As System.Net.DownloadStringCompletedEventArgs)

        If Not e.Cancelled AndAlso e.Error Is Nothing Then
            result_ready = True
            strResult = e.Result
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Holds one parsed light-curve row before it is copied into the observation set for its band.
    ''' </summary>
    Public Structure psObservation
        Dim jd As Double
        Dim mag As Double
        Dim mag_error As Double
        Dim Filter As String
        Dim active As Boolean
    End Structure

End Module
