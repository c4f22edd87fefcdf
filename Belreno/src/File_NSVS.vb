' Finds NSVS objects near a typed position, lets the user choose one when several are returned,
' downloads its light curve and parses the CSV rows into the observation set passed in.
' Load_NSVS_Star must run first to bind the window used as provider parent and dialog owner.
' NSVS_DownloadData drives the search and the download, NSVS_Get_LC fills the set, and
' NSVS_SelectOneObjectFromHitList resolves multiple hits.
Option Compare Text
Imports System.Runtime.InteropServices.Marshal

Module File_NSVS
    Private gObsWin As ObsWindow
    Public Sub Load_NSVS_Star(mParentObsWin As ObsWindow)
        gObsWin = mParentObsWin
    End Sub

    ''' <summary>
    ''' ObjectName arrives as "ra dec radius" separated by single spaces; the radius is divided by
    ''' 60, so 6 becomes 0.1. On success, ObjectName is replaced by the label and the object ID,
    ''' e.g. "NSVS 42". Returns False when nothing is found, the download fails, the CSV is empty,
    ''' the rows cannot be parsed or the choice is cancelled; only the first two show a message.
    ''' </summary>
    Public Function NSVS_DownloadData(ByRef gObsSet As ObsSet, ByRef ObjectName As String, UseDefaultQualityFlag As Boolean) As Boolean
        Try
            Dim tokens() As String = ObjectName.Split(New Char() {Chr(32)})
            Dim ra, dec As Double
            ra = tokens(0)
            dec = tokens(1)
            Dim radius As Double = tokens(2) / 60
            Dim provider As New NsvsSurveyProvider
            provider.ParentObsWin = gObsWin
            Dim nsvsResult As AstroSurveySearchResult(Of NsvsSearchResult) = provider.SearchAtCoordinates(ra, dec, radius)
            Call set_wait_cursor(True)
            If nsvsResult.Status.Equals(SurveyRequestStatus.LOAD_FAILED) OrElse nsvsResult.Records.Count = 0 Then
                MsgBox(download_error1, MsgBoxStyle.Critical, download_error2)
                Call set_wait_cursor(False)
                Return False
            End If

            Dim iPSID As Short
            If nsvsResult.Records.Count > 1 Then
                ' more than one object returned - select one
                iPSID = NSVS_SelectOneObjectFromHitList(nsvsResult.Records)
            Else
                iPSID = 0
            End If
            ' A cancelled choice skips the download and leaves the function's default result of
            ' False.
            If (iPSID >= 0) Then
                Dim record As NsvsSearchResult = nsvsResult.Records(iPSID)
                Dim aperture As Integer = 18708
                If UseDefaultQualityFlag Then aperture = 32004
                Dim lcRecord As AstroSurveyRecord(Of LightCurveCsvModel) = provider.GetLightCurve(record.ID, aperture)
                If lcRecord.Status.Equals(SurveyRequestStatus.LOAD_SUCCESS) Then
                    ObjectName = NSVS_STR_LABEL & record.ID
                    NSVS_DownloadData = If(lcRecord.LC.AsCsvString.Length > 0, NSVS_Get_LC(lcRecord.LC.AsCsvString, gObsSet, ObjectName), False)
                    lcRecord = Nothing
                Else
                    MsgBox(download_error3, vbCritical, download_error4)
                    NSVS_DownloadData = False
                End If
            End If
            nsvsResult = Nothing
            Call set_wait_cursor(False)
        Catch ex As Exception
            Call set_wait_cursor(False)
            NSVS_DownloadData = False
        End Try
    End Function

    ''' <summary>
    ''' Parses rows of time, magnitude, error and a fourth field that becomes the bracketed observer
    ''' code, e.g. "1.5,12.3,0.02,A" gives code "[A]". The array gets one slot past the token count,
    ''' is filled until the first empty token and is cut to i - 2, so two rows leave indices 0 and 1
    ''' and text with no rows leaves it empty.
    ''' </summary>
    Private Function NSVS_Get_LC(NsvsLC As String, ByRef TargetSet As ObsSet, ObjName As String) As Boolean
        Dim i As Long
        Dim tmpstr As String
        Dim tokens() As String
        Dim tokens2() As String

        Try
            tokens = Split(Replace(NsvsLC, vbLf, Chr(32)), Chr(32))
            i = 1
            ReDim Preserve TargetSet.obs(tokens.Count)
            For Each tmpstr In tokens
                If (tmpstr.Length = 0) Then
                    Exit For
                Else
                    ' A row with fewer than four fields throws, and the function returns False.
                    tokens2 = Split(tmpstr, ",")
                    TargetSet.obs(i - 1).jd = tokens2(0)
                    TargetSet.obs(i - 1).mag = tokens2(1)
                    TargetSet.obs(i - 1).mag_error = tokens2(2)
                    TargetSet.obs(i - 1).Filter = NSVS_FILTER_CSST
                    TargetSet.obs(i - 1).Active = True
                    TargetSet.obs(i - 1).FainterThan = False
                    TargetSet.obs(i - 1).ObsCode = "[" & tokens2(3) & "]"
                    TargetSet.obs(i - 1).ObsSetKey = TargetSet.Key
                    TargetSet.SetJDStart(tokens2(0))
                    TargetSet.SetJDEnd(tokens2(0))
                    i = i + 1
                End If
            Next
            tokens = Nothing
            ReDim Preserve TargetSet.obs(i - 2)
            TargetSet.Observer = NSVS_BLABEL
            NSVS_Get_LC = True
        Catch ex As Exception
            NSVS_Get_LC = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the index of the first record whose title matches the chosen name
    ''' case-insensitively, or -1 on cancel, no match or exception.
    ''' </summary>
    Private Function NSVS_SelectOneObjectFromHitList(PSIDs As List(Of NsvsSearchResult)) As Short
        Try
            Dim selector As New ZTFLasairObjectSelector
            Dim striputs As New List(Of String)
            For Each record As NsvsSearchResult In PSIDs
                striputs.Add(record.Title)
            Next
            selector.Text = striputs.Count.ToString & download_qst3
            selector.ObjectNames_CB.DataSource = striputs
            selector.StartPosition = FormStartPosition.CenterParent
            If selector.ShowDialog(gObsWin.ObsWinForm) = DialogResult.OK Then
                Dim jndx As Short = 0
                For Each record As NsvsSearchResult In PSIDs
                    If record.Title = selector.SelectedName Then
                        NSVS_SelectOneObjectFromHitList = jndx
                        Exit Function
                    End If
                    jndx = jndx + 1
                Next
            Else
                NSVS_SelectOneObjectFromHitList = -1
                Exit Function
            End If
            NSVS_SelectOneObjectFromHitList = -1
        Catch ex As Exception
            NSVS_SelectOneObjectFromHitList = -1
        End Try
    End Function

    Private Const NSVS_STR_LABEL As String = "NSVS "
    Private Const NSVS_FILTER_CSST As String = "CV"
    Private Const NSVS_BLABEL As String = "NSVS"
    Private Const download_qst3 As String = " NSVS objects found - choose one"
    Private Const download_error1 As String = "No NSVS object was found at this position."
    Private Const download_error2 As String = "NSVS search error"
    Private Const download_error3 As String = "The NSVS light curve could not be downloaded."
    Private Const download_error4 As String = "NSVS download error"
End Module
