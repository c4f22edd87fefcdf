' Looks up ASAS-SN objects near a sky position and loads the chosen object's light curve into an
' ObsSet. GetASASSNLightCurve drives the flow: it searches through AsasSnSurveyProvider, asks the
' user to pick when there are several hits, loads the light curve CSV, then hands it to
' ParseASASSNCsv. The module keeps its parent window in shared state, so SetParentObsWin must run
' before any lookup. The download handler at the end fills a separate pair of module fields.
Option Compare Text
Option Explicit On
Option Strict On
Imports System.Net


Module File_ASASSNlcg
    ''' <summary>
    ''' Read by the provider and used as the owner of the selector dialog; if it is Nothing, the
    ''' dialog call throws and the selection returns -1.
    ''' </summary>
    Private mParentObsWin As ObsWindow
    Private mParentObsWinForm As ObsWindowForm
    ''' <summary>
    ''' Replaced with a new provider on every lookup, so no search state carries over between calls.
    ''' </summary>
    Private mSurveyProvider As AsasSnSurveyProvider

    ''' <summary>
    ''' Missing is passed as the second argument to LoadLightCurve.
    ''' </summary>
    Private Const Missing As Short = 0 'if value is missing
    Private Const Valid As Short = 1 'valid value
    Private Const Saturated As Short = 2 'saturated value (should not be used)
    Private Const BAD As Short = 3 'bad value (should not be used)

    ''' <summary>
    ''' Set only by Client_DownloadStringCompleted, together with mDownloadResult.
    ''' </summary>
    Private mDownloadCompleted As Boolean = False
    Private mDownloadResult As String

    Public Sub SetParentObsWin(mParentObsWin As ObsWindow)
        File_ASASSNlcg.mParentObsWin = mParentObsWin
    End Sub

    Public Function GetASASSNLightCurve(ByRef aObsSet As ObsSet, RAdegrees As Double, DECdegrees As Double, Rad As Double,
                                   ByRef ObjectName As String) As Boolean

        Try

            mSurveyProvider = New AsasSnSurveyProvider
            mSurveyProvider.ParentObsWin = mParentObsWin

            '-------------  Search by RA, DEC, and Radius -------------
            Dim searchResult As AstroSurveySearchResult(Of AsasSnSearchResult) = New AstroSurveySearchResult(Of AsasSnSearchResult)
            searchResult = mSurveyProvider.Search(RAdegrees, DECdegrees, Rad)

            ' Each later exit calls Base.set_wait_cursor(False) before returning; the Catch path calls
            ' Base.show_wait_cursor instead. Keep this pairing when adding returns.
            Base.set_wait_cursor(True)

            If searchResult.Status.Equals(SurveyRequestStatus.LOAD_FAILED) OrElse searchResult.Records.Count = 0 Then

                MsgBox(d.btf, MsgBoxStyle.Critical, d.bth)

                Base.set_wait_cursor(False)

                Return False
            End If

            Dim selectedIndex As Short
            ' A single hit is taken without asking; several hits open the selector, which may
            ' return -1.
            If searchResult.Records.Count > 1 Then
                selectedIndex = ASASSN_SelectOneObjectFromHitList(searchResult.Records)
            Else
                selectedIndex = 0
            End If

            Dim success As Boolean = selectedIndex >= 0

            If success Then
                Dim rec As AsasSnSearchResult = searchResult.Records(selectedIndex)
                Dim lcRecord As AstroSurveyRecord(Of LightCurveCsvModel) = mSurveyProvider.LoadLightCurve(rec.ID, Missing)

                If lcRecord.Status.Equals(SurveyRequestStatus.LOAD_SUCCESS) Then
                    ObjectName = rec.Title
                    ' AndAlso skips parsing for an empty CSV, so the result is False without any
                    ' message box.
                    success = lcRecord.LC.AsCsvString.Length > 0 AndAlso
                                        ParseASASSNCsv(lcRecord.LC.AsCsvString, aObsSet, ObjectName)
                    lcRecord = Nothing
                Else
                    MsgBox(d.btj, MsgBoxStyle.Critical, d.btl)
                    success = False
                End If
            End If

            searchResult = Nothing

            Base.set_wait_cursor(False)

            Return success

        Catch ex As Exception
            ' HANDLE ERROR 

            Base.show_wait_cursor(False, "", Nothing, "")

            MsgBox(d.btn, MsgBoxStyle.Critical, d.btp)
            Return False

        End Try

    End Function

    Private Function ParseASASSNCsv(csv As String, ByRef ObsSet As ObsSet, ProjectName_P As String) As Boolean
        Try

            ' Each row separator and each space becomes a split point. A CSV row must therefore
            ' hold no internal spaces, and empty pieces from adjacent separators give one field
            ' and are skipped below.
            Dim lines() As String = Split(Replace(csv, LightCurveCsvModel.NEW_LINE, " "), " ",, CompareMethod.Text)

            ' This is one more than the number of rows stored so far, so the array always keeps
            ' one spare slot at its end.
            Dim NumberOfObservations As Long = 1
            If Base.IsValidKey(ObsSet.Key) Then
                ReDim ObsSet.obs(0)
            End If

            For i As Long = 0 To lines.Length - 1

                Dim fields As String() = Split(lines(CInt(i)), ",",, CompareMethod.Text)
                If fields.Length > 1 Then

                    ' Grows the array to N+1 elements and fills index N-1. Any row with fewer than
                    ' four fields raises here or below, and the Catch returns False.
                    ReDim Preserve ObsSet.obs(CInt(NumberOfObservations))

                    ObsSet.obs(CInt(NumberOfObservations - 1)).jd = CDbl(fields(0))
                    ObsSet.obs(CInt(NumberOfObservations - 1)).mag = CDbl(fields(1))
                    ObsSet.obs(CInt(NumberOfObservations - 1)).mag_error = CDbl(fields(2))
                    ObsSet.obs(CInt(NumberOfObservations - 1)).Filter = fields(3)
                    ObsSet.obs(CInt(NumberOfObservations - 1)).Active = True
                    ObsSet.obs(CInt(NumberOfObservations - 1)).FainterThan = False
                    ObsSet.obs(CInt(NumberOfObservations - 1)).ObsCode = d.btt & ProjectName_P & "]"
                    ObsSet.obs(CInt(NumberOfObservations - 1)).ObsSetKey = ObsSet.Key

                    ObsSet.SetMinMaxJD(CDbl(fields(0)))
                    ObsSet.SetMinMaxMag(CDbl(fields(1)))

                    NumberOfObservations += 1
                End If
            Next i

            If Base.IsValidKey(ObsSet.Key) Then
                ' Trims the spare slot. For example, after three rows the count is 4, so the upper
                ' bound becomes 2, giving three elements. With no rows the upper bound is -1,
                ' which gives an empty array.
                ReDim Preserve ObsSet.obs(CInt(NumberOfObservations - 2))
                ObsSet.Observer = d.btv
            End If

            ' Appended on every successful parse, whether or not the key is valid.
            ObsSet.Description += d.btx & ProjectName_P & "]"

            Return True

        Catch

            Return False

        End Try

    End Function

    Private Function ASASSN_SelectOneObjectFromHitList(AnIDs As List(Of AsasSnSearchResult)) As Short
        Try
            Dim selectorForm = New ZTFLasairObjectSelectorSuperWide()

            Dim objectList As List(Of String) = New List(Of String)()
            For Each i As AsasSnSearchResult In AnIDs
                objectList.Add(i.Title & d.btz & i.Distance.ToString & d.bub & i.PointsNum.ToString & d.bud & i.MedianMag.ToString & ")")
            Next

            selectorForm.Text = objectList.Count.ToString & d.buf
            selectorForm.ObjectNames_CB.DataSource = objectList
            selectorForm.StartPosition = FormStartPosition.CenterParent

            If selectorForm.ShowDialog(mParentObsWin.ObsWinForm) = DialogResult.OK Then
                Dim index As Short = 0
                For Each rec As AsasSnSearchResult In AnIDs
                    ' Option Compare Text makes this match case-insensitive. If two records
                    ' produce the same text, the first one's index is returned.
                    If rec.Title & d.btz & rec.Distance.ToString & d.bub & rec.PointsNum.ToString & d.bud & rec.MedianMag.ToString & ")" = selectorForm.SelectedName Then
                        Return index
                    End If
                    index = CShort(index + 1)
                Next

            Else
                Return -1
            End If

            ' Reached when OK was pressed but no record text matched the selected name.
            Return -1

        Catch
            Return -1

        End Try

    End Function
    Private Sub Client_DownloadStringCompleted(sender As Object, e As DownloadStringCompletedEventArgs)
        ' A cancelled or failed download leaves both fields unchanged.
        If Not e.Cancelled AndAlso e.Error Is Nothing Then
            mDownloadCompleted = True
            mDownloadResult = e.Result
        End If
    End Sub

End Module
