' Finds SuperWASP objects near a typed position, lets the user choose one when several are
' returned, downloads its light curve and parses the CSV rows into the observation set passed in.
' Load_SuperWASP_Star must run first to bind the window used as provider parent and dialog owner.
' Wasp_DownloadData drives the search and the download, WASP_Get_LC fills the set, and
' WASP_SelectOneObjectFromHitList resolves multiple hits.
Option Compare Text
Imports System.Runtime.InteropServices.Marshal

Module File_SuperWASP
    Private ObsWin As ObsWindow

    Public Sub Load_SuperWASP_Star(mParentObsWin As ObsWindow)
        ObsWin = mParentObsWin
    End Sub

    ''' <summary>
    ''' ObjectName arrives as "ra dec radius" separated by single spaces; the radius is divided by
    ''' 60, so 12 becomes 0.2. On success, ObjectName is replaced by the bare object ID. A failed or
    ''' empty search returns False with no message, while a failed download shows one.
    ''' </summary>
    Public Function Wasp_DownloadData(ByRef gObsSet As ObsSet, ByRef ObjectName As String) As Boolean
        Try
            Call set_wait_cursor(True)
            Dim ra, dec As Double
            Dim tokens() As String = ObjectName.Split(New Char() {Chr(32)})
            ra = tokens(0)
            dec = tokens(1)
            Dim radius As Double = tokens(2) / 60
            Dim provider As New SuperWaspSurveyProvider
            provider.ParentObsWin = ObsWin
            Dim waspResult As AstroSurveySearchResult(Of SuperWaspSearchResult) = provider.SearchAtCoordinates(ra, dec, radius)
            Call set_wait_cursor(True)
            If waspResult.Status.Equals(SurveyRequestStatus.LOAD_FAILED) OrElse waspResult.Records.Count = 0 Then
                Call set_wait_cursor(False)
                Return False
            End If

            Dim iPSID As Short
            If waspResult.Records.Count > 1 Then
                ' more than one object returned - select one
                iPSID = WASP_SelectOneObjectFromHitList(waspResult.Records)
            Else
                iPSID = 0
            End If
            ' A cancelled choice skips the download and leaves the default result of False; an
            ' empty CSV also gives False without parsing.
            If (iPSID >= 0) Then
                Dim record As SuperWaspSearchResult = waspResult.Records(iPSID)
                Dim lcRecord As AstroSurveyRecord(Of LightCurveCsvModel) = provider.GetLightCurve(record.ID, 0)
                If lcRecord.Status.Equals(SurveyRequestStatus.LOAD_SUCCESS) Then
                    ObjectName = record.ID
                    Wasp_DownloadData = If(lcRecord.LC.AsCsvString.Length > 0, WASP_Get_LC(lcRecord.LC.AsCsvString, gObsSet, ObjectName), False)
                    lcRecord = Nothing
                Else
                    MsgBox(download_qst6, vbCritical, download_qst7)
                    Wasp_DownloadData = False
                End If
            End If
            waspResult = Nothing
            Call set_wait_cursor(False)
        Catch ex As Exception
            Call set_wait_cursor(False)
            Wasp_DownloadData = False
        End Try
    End Function

    ''' <summary>
    ''' Parses rows of time, magnitude and error, giving every row the V filter and the SuperWASP
    ''' code. The array gets one slot past the token count, is filled until the first empty token
    ''' and is cut to i - 2, so text with no rows leaves it empty. A row with fewer than three
    ''' fields throws, and the function returns False.
    ''' </summary>
    Private Function WASP_Get_LC(WaspLC As String, ByRef TargetSet As ObsSet, ObjName As String) As Boolean
        Dim i As Long
        Dim tmpstr As String
        Dim tokens() As String
        Dim tokens2() As String

        Try
            tokens = Split(Replace(WaspLC, vbLf, Chr(32)), Chr(32))
            i = 1
            ReDim Preserve TargetSet.obs(tokens.Count)
            For Each tmpstr In tokens
                If (tmpstr.Length = 0) Then
                    Exit For
                Else
                    tokens2 = Split(tmpstr, ",")
                    TargetSet.obs(i - 1).jd = tokens2(0)
                    TargetSet.obs(i - 1).mag = tokens2(1)
                    TargetSet.obs(i - 1).mag_error = tokens2(2)
                    TargetSet.obs(i - 1).Filter = WASP_FILTER
                    TargetSet.obs(i - 1).Active = True
                    TargetSet.obs(i - 1).FainterThan = False
                    TargetSet.obs(i - 1).ObsCode = WASP_OBSERVATORY_CODE
                    TargetSet.obs(i - 1).ObsSetKey = TargetSet.Key
                    TargetSet.SetJDStart(tokens2(0))
                    TargetSet.SetJDEnd(tokens2(0))
                    i = i + 1
                End If
            Next
            tokens = Nothing
            ReDim Preserve TargetSet.obs(i - 2)
            TargetSet.Observer = WASP_BLABEL
            WASP_Get_LC = True
        Catch ex As Exception
            WASP_Get_LC = False
        End Try
    End Function

    ''' <summary>
    ''' Uses the wide selector form; returns the index of the first record whose title matches the
    ''' choice case-insensitively, or -1 on cancel, no match or exception.
    ''' </summary>
    Private Function WASP_SelectOneObjectFromHitList(PSIDs As List(Of SuperWaspSearchResult)) As Short
        Try
            Dim selector As New ZTFLasairObjectSelectorWide
            Dim striputs As New List(Of String)
            For Each record As SuperWaspSearchResult In PSIDs
                striputs.Add(record.Title)
            Next
            selector.Text = striputs.Count.ToString & download_qst10
            selector.ObjectNames_CB.DataSource = striputs
            selector.StartPosition = FormStartPosition.CenterParent
            If selector.ShowDialog(ObsWin.ObsWinForm) = DialogResult.OK Then
                Dim jndx As Short = 0
                For Each record As SuperWaspSearchResult In PSIDs
                    If record.Title = selector.SelectedName Then
                        WASP_SelectOneObjectFromHitList = jndx
                        Exit Function
                    End If
                    jndx = jndx + 1
                Next
            Else
                WASP_SelectOneObjectFromHitList = -1
                Exit Function
            End If
            WASP_SelectOneObjectFromHitList = -1
        Catch ex As Exception
            WASP_SelectOneObjectFromHitList = -1
        End Try
    End Function

    Private Const WASP_FILTER As String = "V"
    Private Const WASP_OBSERVATORY_CODE As String = "[SuperWASP]"
    Private Const WASP_BLABEL As String = "SuperWASP"
    Private Const download_qst10 As String = " SuperWASP objects found - choose one"
    Private Const download_qst6 As String = "The SuperWASP light curve could not be downloaded."
    Private Const download_qst7 As String = "SuperWASP download error"
End Module
