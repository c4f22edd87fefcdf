Option Compare Text

Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Xml
Imports Accord.Math

''' <summary>
''' Module-level fields hold the window, the downloaded text and the completion flag, so only one
''' download can run at a time. ahai must run before ahaj because ahaj uses mParentObsWin.
''' </summary>
Module File_ZTF_Irsa
Private mParentObsWin As ObsWindow
Private SvyXmlString As String
    Private pXmR As XmReader = New XmReader
Private isDownloadCompleted As Boolean = False

    Public Sub ahai(mObsWin As ObsWindow)
        mParentObsWin = mObsWin
    End Sub
    ''' <summary>
    ''' Returns True once the text has been parsed. ahak swallows its own errors, so True can come
    ''' with partial sets. Only sets whose Key passes Base.zqw are filled.
    ''' </summary>
    Public Function ahaj(ByRef rObsSet As ObsSet, ByRef gObsSet As ObsSet, ByRef iObsSet As ObsSet, ObjectName As String) As Boolean
        Try

            'Build online query command
            Dim QueryString As String = d.emu + ObjectName.Trim
            If Base.zqw(rObsSet.Key) = True Then
                QueryString += d.emw
                If Base.zqw(gObsSet.Key) = True Then QueryString += d.emy
            End If
            If Base.zqw(iObsSet.Key) = True Then QueryString += d.ena
            QueryString += d.enc


            Base.zqy(True, d.ene, mParentObsWin, "")

            Dim client As WebClient = New WebClient
            ' This sets the TLS version for the whole process, not just this client. It has to be
            ' set before the request starts.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12      'visual studio 2013 default is tls10
            AddHandler client.DownloadStringCompleted, AddressOf DownloadCompleted
            ' The flag is module state and keeps its value from the last call, so it must be
            ' cleared before the new request starts.
            isDownloadCompleted = False

            Base.znw(600)
            client.DownloadStringAsync(New Uri(QueryString))

            ' A failed or cancelled download never sets isDownloadCompleted. The loop then runs
            ' until Base.zny() turns false or the user cancels.
            Do While (Not isDownloadCompleted) AndAlso Base.zny() AndAlso Not mParentObsWin.CircularWaitCursorCanceled
                Base.zra(0.1, False)
            Loop

            If Not Base.zny() Then      'if request timed out
                Base.zqy(False, "", Nothing, "")
                MsgBox(d.eng, MsgBoxStyle.Critical, d.eni)
                Return False
            End If

            Base.znx()      'close timer thread
            If mParentObsWin.CircularWaitCursorCanceled Then
                Base.zqy(False, "", Nothing, "")
                MsgBox(d.enk, MsgBoxStyle.Critical, d.enm)
                Return False
            End If


            Base.zqy(False, "", Nothing, "")
            Base.zqx(True)
            ' GetTempPath ends with a separator, so plain concatenation gives a valid path.
            Dim pathName As String = IO.Path.Combine({IO.Path.GetTempPath}) + Base.zkk + d.eno       'temporary data file
            IO.File.WriteAllText(pathName, SvyXmlString)
            ahak(pathName, rObsSet, gObsSet, iObsSet)

            ' If the delete fails, it is ignored and the temporary file stays behind.
            Try
                IO.File.Delete(pathName)
            Catch ex As Exception
            End Try

            Base.zqx(False)
            Base.zqy(False, "", Nothing, "")
            Return True

        Catch ex As Exception
            Base.zqy(False, "", Nothing, "")
            Base.zqx(False)
            Base.zqv(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Each array keeps one spare slot past its last stored observation. The slots are trimmed
    ''' after the loop.
    ''' </summary>
    Public Sub ahak(ZTFxmlFile As String, ByRef rObsSet As ObsSet, ByRef gObsSet As ObsSet, ByRef iObsSet As ObsSet)

        Dim gObsCount As Long = 1
        Dim rObsCount As Long = 1
        Dim iObsCount As Long = 1
        Dim NextDataAvailable As Boolean = True
        Dim tBand As String

        Try

            If Base.zqw(gObsSet.Key) Then      'initialize arrays
                ReDim gObsSet.obs(0)
                If Base.zqw(rObsSet.Key) Then ReDim rObsSet.obs(0)
            End If
            If Base.zqw(iObsSet.Key) Then ReDim iObsSet.obs(0)

            With pXmR
                Dim tObsCode As String
                Dim tJD, tmag, tdMag As Double

                .ahas(ZTFxmlFile)        'instantiate class object
                .ahau(d.enq)      'goto profiles element

                'Download attribute values until end of columns      
                .ahau(d.ens)

                Do While .ahaz
                    If Not NextDataAvailable Then Exit Do

                    NextDataAvailable = ReadNextObservation(tObsCode, tJD, tmag, tdMag, tBand)   'get col values

                    'Update g array
                    If (tBand = d.enu) AndAlso Base.zqw(gObsSet.Key) Then

                        ' Grow first, then write at count-1, which leaves the new last slot spare.
                        ReDim Preserve gObsSet.obs(gObsCount)
                        gObsSet.obs(gObsCount - 1).jd = tJD
                        gObsSet.obs(gObsCount - 1).mag = tmag
                        gObsSet.obs(gObsCount - 1).Filter = tBand
                        gObsSet.obs(gObsCount - 1).Active = True
                        gObsSet.obs(gObsCount - 1).mag_error = tdMag
                        gObsSet.obs(gObsCount - 1).FainterThan = False
                        gObsSet.obs(gObsCount - 1).ObsCode = d.enw + tObsCode + "]"
                        gObsSet.obs(gObsCount - 1).ObsSetKey = gObsSet.Key
                        gObsSet.SetMinMaxJD(tJD)
                        gObsSet.SetMinMaxMag(tmag)
                        gObsCount += 1      'set next array pointer
                        '
                        'Update r array
                    ElseIf (tBand = d.eny) AndAlso Base.zqw(rObsSet.Key) Then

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
                    ElseIf (tBand = d.eoc) AndAlso Base.zqw(iObsSet.Key) Then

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
                .ahat()        'close reader
            End With

        Catch ex As Exception
        End Try

        If Base.zqw(rObsSet.Key) Then
            ' Trims the spare slot. With 3 observations the count is 4 and the upper bound is 3,
            ' so obs(2) keeps exactly 3. With none, the count is 1, obs(-1) gives an empty array.
            ReDim Preserve rObsSet.obs(rObsCount - 2)
            rObsSet.Observer = d.eog
        End If
        If Base.zqw(gObsSet.Key) Then
            ReDim Preserve gObsSet.obs(gObsCount - 2)
            gObsSet.Observer = d.eoi
        End If
        If Base.zqw(iObsSet.Key) Then
            ReDim Preserve iObsSet.obs(iObsCount - 2)
            iObsSet.Observer = d.eok
        End If

    End Sub
    ''' <summary>
    ''' Reads eight values in a fixed column order: code, skipped, mjd, skipped, mag, emag, skipped,
    ''' band. The query must return the columns in that order. tObsCode and tBand are written as
    ''' they are read, but the numeric outputs are set only when the whole row succeeds.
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
                ' Implicit String-to-Double conversion uses the current culture. A non-numeric
                ' cell throws, and the row then returns False.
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
    ''' Assumes a fixed node layout: two Read calls reach the node holding the value and two more
    ''' step past it. An exception falls through to the default result, False.
    ''' </summary>
    Private Function GetNextValue(ByRef nextValue As String) As Boolean
        Try
            If Not (pXmR.ahaz) Then Return False
            If Not (pXmR.ahaz) Then Return False
            nextValue = pXmR.ahba()
            If Not (pXmR.ahaz) Then Return False
            If Not (pXmR.ahaz) Then Return False
            Return True
        Catch ex As Exception
        End Try
    End Function
    Private Function GetEndOfLine() As Boolean
        Dim tString As String
        Try
            tString = ""
            ' Option Compare Text makes this comparison case-insensitive.
            Do While tString <> "TR"
                If Not (pXmR.ahaz) Then Return False
                tString = pXmR.ahbb()
            Loop

            If Not (pXmR.ahaz) Then Return False        'goto next line
            If Not (pXmR.ahaz) Then Return False        'goto next line
            Return True
        Catch ex As Exception
        End Try
    End Function

    Private Sub DownloadCompleted(sender As Object, e As DownloadStringCompletedEventArgs)
        If Not e.Cancelled AndAlso e.Error Is Nothing Then
            isDownloadCompleted = True
            ' SvyXmlString is replaced only on success. A failed request leaves the previous text
            ' in place.
            SvyXmlString = e.Result
        End If
    End Sub
End Module
''' <summary>
''' Forward-only wrapper around one XmlReader at a time. Each repositioning closes the reader and
''' reopens the file.
''' </summary>
Public Class XmReader
    Private pRe As XmlReaderSettings = New XmlReaderSettings With {.CloseInput = True}
    Private pStream As XmlReader
    Public XMLFile As String
    Private LastElementName As String

    Public Sub ahas(TheFile As String)      'instantiate class
        Try
            pRe.CloseInput = True
            XMLFile = TheFile

        Catch ex As Exception
            Base.zqv(ex)
        End Try
    End Sub

    Public Sub ahat()       'close reader
        Try
            pStream.Close()
            pStream.Dispose()
            pStream = Nothing

        Catch ex As Exception
            Base.zqv(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Stops at the first start element with this name and remembers the name for
    ''' ReinitializeAtLastElement. If no match is found, the reader is left at end of file.
    ''' </summary>
    Public Sub ahau(ElementName As String)        'initialize reader at given element
        ahav()

        pStream = XmlReader.Create(XMLFile, pRe)

        Try

            ' Under Option Compare Text the name match ignores case.
            Do While pStream.Read
                If (pStream.NodeType = XmlNodeType.EndElement) Then      'skip end elements

                    '
                    'See if this is a start element with given name
                ElseIf (pStream.NodeType = XmlNodeType.Element) AndAlso
                    (pStream.Name = ElementName) Then

                    LastElementName = ElementName
                    Exit Sub
                End If
            Loop

        Catch ex As Exception
            ahat()
            Base.zqv(ex, True)
        End Try

    End Sub

    Public Sub ahav(Optional ElementName As String = "")
        If Base.zqw(pStream) = True Then
            pStream.Close()
            pStream.Dispose()
            pStream = Nothing
        End If

    End Sub
    Private Sub ReinitializeAtLastElement()       'reposition reader to last element name specified

        ahau(LastElementName)


    End Sub
    Public Function ahax(ElementString As String) As String     'read XML element string or reinit position if not found

        Try

            Do While pStream.Read
                If (pStream.NodeType = XmlNodeType.EndElement) Then      'skip end elements

                    '
                    'See if this is a start element with given name
                ElseIf (pStream.NodeType = XmlNodeType.Element) And
                    (pStream.Name = ElementString) Then

                    Dim retValue As String = pStream.ReadElementString
                    Return retValue

                End If
            Loop

            ' Reading past the end leaves the reader unusable, so it is re-seeked to the last
            ' named element before returning an empty string.
            ReinitializeAtLastElement()      'Read pointer past EOF so reinitialize pointer
            Return ""

        Catch ex As Exception
            pStream.Close()
            Base.zqv(ex)
            Return 1
        End Try
    End Function



    Public Sub ahay(AttrName As String, ByRef AttrCtl As System.Windows.Forms.Control)      'assign string to control
        ' Control types are matched by their lower-cased type name. The element text is converted
        ' implicitly to each property's type.
        Dim ctlt As Type = AttrCtl.GetType          'get control type
        Dim tname As String = ctlt.Name.ToLower

        If tname = d.ybf Then
            CType(AttrCtl, System.Windows.Forms.CheckBox).CheckState = ahax(AttrName)
        ElseIf tname = d.ybh Then
            CType(AttrCtl, System.Windows.Forms.TextBox).Text = ahax(AttrName)
        ElseIf tname = d.ybj Then
            CType(AttrCtl, System.Windows.Forms.RadioButton).Checked = ahax(AttrName)
        ElseIf tname = d.ybl Then
            CType(AttrCtl, System.Windows.Forms.ComboBox).SelectedIndex = ahax(AttrName)
        ElseIf tname = d.ybn Then
            CType(AttrCtl, System.Windows.Forms.NumericUpDown).Value = CInt(ahax(AttrName))
        End If
    End Sub
    Public Function ahaz() As Boolean        'read single element of tag
        Return pStream.Read
    End Function
    Public Function ahba() As String
        Return pStream.Value
    End Function
    Public Function ahbb() As String
        Return pStream.Name
    End Function

End Class
