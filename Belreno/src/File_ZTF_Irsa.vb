' Downloads light-curve data for one object name over HTTPS and fills up to three observation
' sets, one per band. DownloadZTFLightCurves builds the query, starts an asynchronous download and
' polls until DownloadCompleted raises the shared flag. It then writes the text to a temporary
' file and has ReadZTFVOTable parse it row by row through the shared XmReader. Option Compare Text
' makes every string comparison here case-insensitive, including the band matches and the "TR"
' element check.
Option Compare Text

Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Xml
Imports Accord.Math

''' <summary>
''' Module-level fields hold the window, the downloaded text and the completion flag, so only one
''' download can run at a time. SetParentObsWin must run before DownloadZTFLightCurves because DownloadZTFLightCurves uses mParentObsWin.
''' </summary>
Module File_ZTF_Irsa
Private mParentObsWin As ObsWindow
Private SvyXmlString As String
    ''' <summary>
    ''' One reader instance is shared by ReadZTFVOTable, GetNextValue and GetEndOfLine, so its
    ''' current position is the state those helpers advance in turn.
    ''' </summary>
    Private pXmR As XmReader = New XmReader
Private isDownloadCompleted As Boolean = False

    Public Sub SetParentObsWin(mObsWin As ObsWindow)
        mParentObsWin = mObsWin
    End Sub
    ''' <summary>
    ''' Returns True once the text has been parsed. ReadZTFVOTable swallows its own errors, so True can come
    ''' with partial sets. Only sets whose Key passes Base.IsValidKey are filled.
    ''' </summary>
    Public Function DownloadZTFLightCurves(ByRef rObsSet As ObsSet, ByRef gObsSet As ObsSet, ByRef iObsSet As ObsSet, ObjectName As String) As Boolean
        Try

            'Build online query command
            Dim QueryString As String = d.emu + ObjectName.Trim
            ' The fixed parts of the query always go in, but each band fragment is added only when
            ' that band's set has a valid key, so only the wanted bands are requested.
            If Base.IsValidKey(rObsSet.Key) = True Then
                QueryString += d.emw
            End If
            If Base.IsValidKey(gObsSet.Key) = True Then QueryString += d.emy
            If Base.IsValidKey(iObsSet.Key) = True Then QueryString += d.ena
            QueryString += d.enc


            Base.show_wait_cursor(True, d.ene, mParentObsWin, "")

            Dim client As WebClient = New WebClient
            ' ServicePointManager is process-wide, so this TLS setting also applies to every later
            ' request in the application.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12      'visual studio 2013 default is tls10
            AddHandler client.DownloadStringCompleted, AddressOf DownloadCompleted
            ' The flag is reset before the request starts so that a True left over from an earlier
            ' download cannot end the wait loop at once.
            isDownloadCompleted = False

            Base.set_wait_time(600)
            client.DownloadStringAsync(New Uri(QueryString))

            ' A failed or cancelled download never sets isDownloadCompleted. The loop then runs
            ' until Base.circular_wait_cursor() turns false or the user cancels.
            Do While (Not isDownloadCompleted) AndAlso Base.circular_wait_cursor() AndAlso Not mParentObsWin.CircularWaitCursorCanceled
                Base.wait(0.1, False)
            Loop

            If Not Base.circular_wait_cursor() Then      'if request timed out
                Base.show_wait_cursor(False, "", Nothing, "")
                MsgBox(d.eng, MsgBoxStyle.Critical, d.eni)
                Return False
            End If

            ' The timer is hidden before the cancel flag is checked, so the cursor is closed on
            ' both the cancel path and the success path.
            Base.hide_wait_cursor()      'close timer thread
            If mParentObsWin.CircularWaitCursorCanceled Then
                Base.show_wait_cursor(False, "", Nothing, "")
                MsgBox(d.enk, MsgBoxStyle.Critical, d.enm)
                Return False
            End If


            Base.show_wait_cursor(False, "", Nothing, "")
            Base.set_wait_cursor(True)
            ' Combine with a single element just returns the temp folder, which already ends in a
            ' separator, so plain concatenation yields a valid file path.
            Dim pathName As String = IO.Path.Combine({IO.Path.GetTempPath}) + Base.GenerateRandomAlphanumericString + d.eno       'temporary data file
            IO.File.WriteAllText(pathName, SvyXmlString)
            ReadZTFVOTable(pathName, rObsSet, gObsSet, iObsSet)

            ' A failed delete is ignored, because the sets are already filled by this point.
            Try
                IO.File.Delete(pathName)
            Catch ex As Exception
            End Try

            Base.set_wait_cursor(False)
            Base.show_wait_cursor(False, "", Nothing, "")
            Return True

        Catch ex As Exception
            Base.show_wait_cursor(False, "", Nothing, "")
            Base.set_wait_cursor(False)
            Base.LogException(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Each counter starts at 1 and every row grows its array to obs(count), so the array always
    ''' has one spare slot. For example, 3 g rows leave gObsCount at 4 and obs(0..3), and the trim
    ''' below to obs(2) keeps exactly 3. With no rows, the trim gives obs(-1), which is an empty
    ''' array.
    ''' </summary>
    Public Sub ReadZTFVOTable(ZTFxmlFile As String, ByRef rObsSet As ObsSet, ByRef gObsSet As ObsSet, ByRef iObsSet As ObsSet)

        Dim gObsCount As Long = 1
        Dim rObsCount As Long = 1
        Dim iObsCount As Long = 1
        Dim NextDataAvailable As Boolean = True
        Dim tBand As String

        Try

            If Base.IsValidKey(gObsSet.Key) Then      'initialize arrays
                ReDim gObsSet.obs(0)
                If Base.IsValidKey(rObsSet.Key) Then ReDim rObsSet.obs(0)
            End If
            If Base.IsValidKey(iObsSet.Key) Then ReDim iObsSet.obs(0)

            With pXmR
                Dim tObsCode As String
                Dim tJD, tmag, tdMag As Double

                .OpenXmlFile(ZTFxmlFile)        'instantiate class object
                ' The sections are entered in this order, so the reader sits just before the first
                ' data row when the loop starts.
                .MoveToSection(d.enq)      'goto profiles element

                'Download attribute values until end of columns      
                .MoveToSection(d.ens)

                ' Parsing stops at the end of the reader's data or at the first row whose cells
                ' cannot all be read or converted.
                Do While .ReadNext
                    NextDataAvailable = ReadNextObservation(tObsCode, tJD, tmag, tdMag, tBand)   'get col values
                    If Not NextDataAvailable Then Exit Do

                    'Update g array
                    If (tBand = d.enu) AndAlso Base.IsValidKey(gObsSet.Key) Then

                        ReDim Preserve gObsSet.obs(gObsCount)
                        gObsSet.obs(gObsCount - 1).jd = tJD
                        gObsSet.obs(gObsCount - 1).mag = tmag
                        gObsSet.obs(gObsCount - 1).Filter = tBand
                        gObsSet.obs(gObsCount - 1).Active = True
                        gObsSet.obs(gObsCount - 1).mag_error = tdMag
                        gObsSet.obs(gObsCount - 1).FainterThan = False
                        gObsSet.obs(gObsCount - 1).ObsCode = d.enw + tObsCode + "]"
                        gObsSet.obs(gObsCount - 1).ObsSetKey = gObsSet.Key
                        ' The set's JD and magnitude ranges are updated once for each accepted
                        ' row.
                        gObsSet.SetMinMaxJD(tJD)
                        gObsSet.SetMinMaxMag(tmag)
                        gObsCount += 1      'set next array pointer
                        '
                        'Update r array
                    ElseIf (tBand = d.eny) AndAlso Base.IsValidKey(rObsSet.Key) Then

                        ReDim Preserve rObsSet.obs(rObsCount)
                        rObsSet.obs(rObsCount - 1).jd = tJD
                        rObsSet.obs(rObsCount - 1).mag = tmag
                        rObsSet.obs(rObsCount - 1).Filter = tBand
                        rObsSet.obs(rObsCount - 1).Active = True
                        rObsSet.obs(rObsCount - 1).mag_error = tdMag
                        rObsSet.obs(rObsCount - 1).FainterThan = False
                        rObsSet.obs(rObsCount - 1).ObsCode = d.eoa + tObsCode + "]"
                        rObsSet.obs(rObsCount - 1).ObsSetKey = rObsSet.Key
                        rObsSet.SetMinMaxJD(tJD)
                        rObsSet.SetMinMaxMag(tmag)
                        rObsCount += 1      'set next array pointer
                    ElseIf (tBand = d.eoc) AndAlso Base.IsValidKey(iObsSet.Key) Then

                        ReDim Preserve iObsSet.obs(iObsCount)
                        iObsSet.obs(iObsCount - 1).jd = tJD
                        iObsSet.obs(iObsCount - 1).mag = tmag
                        iObsSet.obs(iObsCount - 1).Filter = tBand
                        iObsSet.obs(iObsCount - 1).Active = True
                        iObsSet.obs(iObsCount - 1).mag_error = tdMag
                        iObsSet.obs(iObsCount - 1).FainterThan = False
                        iObsSet.obs(iObsCount - 1).ObsCode = d.eoe + tObsCode + "]"
                        iObsSet.obs(iObsCount - 1).ObsSetKey = iObsSet.Key
                        iObsSet.SetMinMaxJD(tJD)
                        iObsSet.SetMinMaxMag(tmag)
                        iObsCount += 1      'set next array pointer
                    End If

                Loop
                .CloseXmlFile()        'close reader
            End With

        Catch ex As Exception
        End Try

        ' This trim also runs after a swallowed exception, so the rows stored before the error are
        ' kept. In that case CloseXmlFile is skipped.
        If Base.IsValidKey(rObsSet.Key) Then
            ReDim Preserve rObsSet.obs(rObsCount - 2)
            rObsSet.Observer = d.eog
        End If
        If Base.IsValidKey(gObsSet.Key) Then
            ReDim Preserve gObsSet.obs(gObsCount - 2)
            gObsSet.Observer = d.eoi
        End If
        If Base.IsValidKey(iObsSet.Key) Then
            ReDim Preserve iObsSet.obs(iObsCount - 2)
            iObsSet.Observer = d.eok
        End If

    End Sub
    ''' <summary>
    ''' Cells are read by fixed position: code, skipped, mjd, skipped, mag, error, skipped, band,
    ''' and then the end of the row. Reordered columns would map the wrong values without any error.
    ''' </summary>
    Private Function ReadNextObservation(ByRef tObsCode As String, ByRef tJD As Double, ByRef tMAG As Double, ByRef tdMAG As Double, ByRef tBand As String) As Boolean
        Try
            Dim success As Boolean = True
            Dim tString As String

            Dim mjd, mag, emag As String


            success = GetNextValue(tObsCode)

            success = success AndAlso GetNextValue(tString)
            success = success AndAlso GetNextValue(mjd)
            success = success AndAlso GetNextValue(tString)

            success = success AndAlso GetNextValue(mag)
            success = success AndAlso GetNextValue(emag)
            success = success AndAlso GetNextValue(tString)
            success = success AndAlso GetNextValue(tBand)

            success = success AndAlso GetEndOfLine()

            If success Then
                ' These are implicit String-to-Double conversions. Non-numeric text throws, the
                ' Catch returns False, and the whole read loop stops.
                tJD = mjd
                tMAG = mag
                tdMAG = emag
            End If

            Return success

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Each cell takes four reader steps: two to reach the value, and two to pass the closing
    ''' nodes. When an exception is caught, the function falls through and returns False.
    ''' </summary>
    Private Function GetNextValue(ByRef nextValue As String) As Boolean
        Try
            If Not (pXmR.ReadNext) Then Return False
            If Not (pXmR.ReadNext) Then Return False
            nextValue = pXmR.CurrentValue()
            If Not (pXmR.ReadNext) Then Return False
            If Not (pXmR.ReadNext) Then Return False
            Return True
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' The reader scans forward to the next node named "TR" and takes two more steps, so it is
    ''' positioned for the next row's first cell. It returns False if the data ends first.
    ''' </summary>
    Private Function GetEndOfLine() As Boolean
        Dim tString As String
        Try
            tString = ""
            Do While tString <> "TR"
                If Not (pXmR.ReadNext) Then Return False
                tString = pXmR.CurrentName()
            Loop

            If Not (pXmR.ReadNext) Then Return False        'goto next line
            If Not (pXmR.ReadNext) Then Return False        'goto next line
            Return True
        Catch ex As Exception
        End Try
    End Function

    Private Sub DownloadCompleted(sender As Object, e As DownloadStringCompletedEventArgs)
        ' On an error or cancellation the flag stays False and SvyXmlString is left unchanged, so
        ' the wait loop ends only by timeout or by the user cancelling.
        If Not e.Cancelled AndAlso e.Error Is Nothing Then
            isDownloadCompleted = True
            SvyXmlString = e.Result
        End If
    End Sub
End Module
