' Recognises and loads ASAS light-curve text files into an ObsWindow. ConvertASASFileToDataObjects
' drives the load. It reads the designation and the filter columns from the header and stores
' those columns in the module field asasFilternames. It then walks the file and hands each run of
' data lines to AddJDdata, which turns every line into observations and reads ahead through the
' shared field aLineString. Both module fields must be set before AddJDdata runs, and two loads
' running at once would overwrite each other's state. IsASASFile is a separate check that only
' scans for the column-header line.
Option Compare Text

Module File_ASAS
    ''' <summary>
    ''' Filter column names of the file being loaded, in header order; AddJDdata reads one magnitude
    ''' and one error for each entry.
    ''' </summary>
    Private asasFilternames() As String
    ''' <summary>
    ''' Current line of the file being loaded. The caller sets it to a block's first data line and
    ''' AddJDdata advances it, so after a block it holds the line that ended that block.
    ''' </summary>
    Private aLineString As String
    ''' <summary>
    ''' Accepts the file as soon as one line contains all five markers "#", "MAG_", "MER_", "GRADE"
    ''' and "FRAME", in any order and case, and stops reading there. An empty path or a missing or
    ''' unreadable file gives False instead of an exception.
    ''' </summary>
    Public Function IsASASFile(aFile As String) As Boolean
        Try
            If aFile = "" Then Return False
            Dim tLineString As String = ""
            Dim tIsIt As Boolean = False
            Dim objReader As System.IO.StreamReader
            objReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            While Not objReader.EndOfStream AndAlso tIsIt = False
                tLineString = objReader.ReadLine()
                If InStr(tLineString, ASASObjectLine, CompareMethod.Text) <> 0 AndAlso InStr(tLineString, ASASCoordinatesLine, CompareMethod.Text) <> 0 AndAlso _
                    InStr(tLineString, ASASasasidLine, CompareMethod.Text) <> 0 AndAlso InStr(tLineString, "GRADE", CompareMethod.Text) <> 0 AndAlso InStr(tLineString, "FRAME", CompareMethod.Text) <> 0 Then
                    tIsIt = True
                End If

            End While
            objReader.Close()
            Return tIsIt

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Collects every space-separated token containing "MAG_" from the first line holding both
    ''' "HJD" and "MAG_", keeping their order: "#  HJD  MAG_4  MAG_0  MER_4  MER_0  GRADE FRAME"
    ''' gives {"MAG_4", "MAG_0"}. Error columns are not listed; their positions are later derived
    ''' from this count.
    ''' </summary>
    Private Function FilterNamesFromAsasFile(ByVal aFile As String) As String()
        ' Purpose of this function is to read the header of the file to establish what filters were actuallty used 
        Dim emptyArray As String()
        emptyArray = {}
        Try
            If aFile = "" Then Return emptyArray
            Dim tLineString As String = ""
            Dim tIsIt As Boolean = False
            ' Starts empty, so a file without such a header line yields a zero-length array.
            Dim tFilterNames As String() = {}
            Dim objReader As System.IO.StreamReader
            objReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            While Not objReader.EndOfStream AndAlso tIsIt = False
                tLineString = objReader.ReadLine()
                If InStr(tLineString, ASASHeaderLine, CompareMethod.Text) <> 0 AndAlso InStr(tLineString, "MAG_", CompareMethod.Text) <> 0 Then
                    tIsIt = True
                    ' The header is collapsed with Base.RemoveExtraSpacesFromString before
                    ' splitting on single spaces, the same tokenising the data-line readers use,
                    ' so token positions agree between header and data.
                    Dim q As String() = Base.RemoveExtraSpacesFromString(tLineString.Trim).Split(" ")
                    Dim filtersonly As String()
                    filtersonly = q
                    Dim listcounter As Short = 0
                    For Each w In filtersonly
                        If InStr(w, "MAG_", CompareMethod.Text) <> 0 Then
                            ' The array grows by one per matching token; listcounter is both the
                            ' next index and the count found so far.
                            ReDim Preserve tFilterNames(listcounter)
                            tFilterNames(listcounter) = w
                            listcounter += 1
                        End If
                    Next
                End If
            End While

            objReader.Close()
            Return tFilterNames
        Catch ex As Exception
            LogException(ex, False)
            Return emptyArray
        End Try
    End Function
    ''' <summary>
    ''' Takes the value after "#desig=" on the first line holding that tag and appends the file
    ''' name: designation "X" in "a.dat" gives "X (a.dat)". Without such a line the result is "
    ''' (a.dat)", so "" only comes back after an exception.
    ''' </summary>
    Private Function GetDesignationFromAsasFile(aFile As String) As String
        Try
            If aFile = "" Then Return False
            Dim tLineString As String = ""
            Dim tdesignation As String = ""
            Dim objReader As System.IO.StreamReader
            objReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            While Not objReader.EndOfStream
                tLineString = objReader.ReadLine()
                If InStr(tLineString, ASASmindesignation, CompareMethod.Text) <> 0 Then
                    tdesignation = FindTagValue(tLineString, "#desig=")
                    Exit While
                End If

            End While
            objReader.Close()
            Return tdesignation.Trim & " (" & System.IO.Path.GetFileName(aFile) & ")"
        Catch ex As Exception
            LogException(ex, False)
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Returns the first token of a data line, the HJD column, as Double; -1 marks an empty line or
    ''' a non-numeric first token.
    ''' </summary>
    Private Function GetFilterFromASASAsASASlong(aLine As String) As Double
        Try
            Dim tParams As String()
            tParams = Base.RemoveExtraSpacesFromString(aLine.Trim).Split(" ")
            Return tParams(0)
        Catch ex As Exception

            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Returns the second-to-last token, which under the "... GRADE FRAME" header is the grade;
    ''' ASASNotFoundMagFlag comes back when the line has fewer than two tokens.
    ''' </summary>
    Private Function GetLastMagFromASASAsASASlong(aLine As String) As String
        Try
            Dim tParams As String()
            tParams = Base.RemoveExtraSpacesFromString(aLine.Trim).Split(" ")
            Return tParams(tParams.Count - 2).Trim
        Catch ex As Exception

            Return ASASNotFoundMagFlag
        End Try
    End Function
    ''' <summary>
    ''' Reads two tokens for one filter from a line laid out as HJD, one magnitude per filter, then
    ''' one error per filter. With starter = filter index f and Step2Filter = filter count minus
    ''' one, the first value is token f + 1 and the second is token f + 1 + count; for three filters
    ''' and f = 1 these are tokens 2 and 5. Both outputs become -1 when a token is missing or not
    ''' numeric.
    ''' </summary>
    Private Sub GetJDAndMagFromASASAsASASlong(aLine As String, starter As Short, Step2Filter As Short, ByRef JD As Double, ByRef Magnitude As Double)
        Try
            Dim tParams As String() = Base.RemoveExtraSpacesFromString(aLine.Trim).Split(" ")
            JD = tParams(starter + 1)
            Magnitude = tParams(starter + 1 + Step2Filter + 1)
        Catch ex As Exception
            JD = -1
            Magnitude = -1
        End Try
    End Sub
    ''' <summary>
    ''' Only a leading "#" makes a comment; an empty line is not one.
    ''' </summary>
    Private Function IsCommentLine(aLine As String) As Boolean
        Return Left(aLine, 1) = "#"
    End Function
    ''' <summary>
    ''' Turns consecutive data lines into observations in mObs, starting with the line already in
    ''' aLineString. It stops at a blank or comment line or at the end of the stream, where ReadLine
    ''' returns Nothing and VB compares Nothing equal to "". Each line gives one observation per
    ''' filter with a usable magnitude, tagged with the line's grade as ObsCode. Returns False as
    ''' soon as an HJD, grade, magnitude or error cannot be read.
    ''' </summary>
    Private Function AddJDdata(aReader As System.IO.StreamReader, mObsSetKey As String, ByRef mObs As ObsSet.Observation(),
                               ByRef aMinJD As Double, ByRef aMaxJD As Double, ByRef aMinMag As Double, ByRef aMaxMag As Double) As Boolean
        Dim tMag, tMagError As Double
        Try
            Dim tGetToFilter, counter As Short
            counter = 0
            tGetToFilter = asasFilternames.Count - 1
            ReDim mObs(counter)
            ' Ranges start beyond any real value so the first values passed to
            ' Base.UpdateMinMaxValue replace them.
            aMinJD = 9.99 * 10 ^ 101
            aMaxJD = -9.99 * 10 ^ 101
            aMinMag = 9.99 * 10 ^ 101
            aMaxMag = -9.99 * 10 ^ 101
            Dim tFirst As Boolean = True
            While aLineString <> "" AndAlso Not IsCommentLine(aLineString)
                Dim tLineJD As Double = GetFilterFromASASAsASASlong(aLineString)
                Dim aLastMag As String = GetLastMagFromASASAsASASlong(aLineString)
                If tLineJD < 0 OrElse aLastMag = ASASNotFoundMagFlag Then
                    Return False
                End If
                Dim aFilternumber As Short = 0
                ' The slot at counter is claimed and given the line's JD before the magnitude is
                ' checked. counter only advances when the slot is filled, so a skipped filter's
                ' slot is reused by the next filter or line.
                For Each aFilter In asasFilternames
                    tFirst = True
                    ReDim Preserve mObs(counter)
                    ' The first column is offset by 2450000; adding it back stores full Julian
                    ' dates.
                    mObs(counter).jd = tLineJD + 2450000
                    Base.UpdateMinMaxValue(mObs(counter).jd, aMinJD, aMaxJD)
                    ' aFilternumber counts from 0 and tGetToFilter is the filter count minus one,
                    ' which puts the error column one filter-count after the magnitude column.
                    GetJDAndMagFromASASAsASASlong(aLineString, aFilternumber, tGetToFilter, tMag, tMagError)
                    aFilternumber += 1
                    If tMag = -1 OrElse tMagError = -1 Then
                        Return False
                    ElseIf tMag = 29.999 OrElse tMag = 99.999 Then
                        'do nothing
                    Else
                        tFirst = False
                        mObs(counter).mag = tMag
                        mObs(counter).mag_error = tMagError
                        ' The magnitude range covers each error bar: 12.30 with error 0.05 widens
                        ' it to 12.25 through 12.35.
                        Base.UpdateMinMaxValue(tMag - tMagError, aMinMag, aMaxMag)
                        Base.UpdateMinMaxValue(tMag + tMagError, aMinMag, aMaxMag)
                        mObs(counter).Filter = aFilter
                        mObs(counter).ObsCode = aLastMag
                        mObs(counter).FainterThan = False
                        mObs(counter).Active = True
                        mObs(counter).ObsSetKey = mObsSetKey
                        counter += 1
                    End If
                Next
                aLineString = aReader.ReadLine()
            End While
            ' tFirst is True only if the last filter processed was skipped, which leaves a claimed
            ' but unfilled slot at index counter; trimming to counter - 1 drops it. Example: one
            ' line, two filters, the second at 99.999. Slot 0 is filled, slot 1 is claimed and
            ' then dropped, and one observation remains.
            If tFirst Then
                ReDim Preserve mObs(counter - 1)
            End If
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Forwards to ConvertASASFileToDataObjects; the window passed ByRef is never replaced.
    ''' </summary>
    Public Function ConvertASASFileToDataObjectsOLD(DataFilePath As String, ByRef mObsWin As ObsWindow) As Boolean
        Return ConvertASASFileToDataObjects(DataFilePath, mObsWin)
    End Function
    ''' <summary>
    ''' Loads the file into mObsWin or, when none is given, into a new window stamped with the
    ''' current Julian date. All existing observation sets of that window are deleted first, and
    ''' each run of data lines between comment lines becomes its own ObsSet. If any run cannot be
    ''' read, the load stops: a message is shown, the window is closed and False is returned.
    ''' </summary>
    Public Function ConvertASASFileToDataObjects(DataFilePath As String, Optional mObsWin As ObsWindow = Nothing) As Boolean
        Dim tMixMin, tMinMin, tMixMax, tMinMax As Double
        Dim tObs() As ObsSet.Observation
        Try
            If DataFilePath = "" Then Return False
            Base.set_wait_cursor(True)
            Dim tDesignation As String = GetDesignationFromAsasFile(DataFilePath)
            Dim aParentObsWin As ObsWindow
            If Not IsNothing(mObsWin) Then
                aParentObsWin = mObsWin
            Else
                aParentObsWin = My.Forms.Belreno.CreateNewObsWin(True, True)
                aParentObsWin.CreationDateJD = GetJulianDateNow()
            End If
            If tDesignation <> "" Then
                aParentObsWin.ObsWinForm.TitleLabel.Text = tDesignation.Trim
            End If
            aParentObsWin.ObsWinForm.Left = aParentObsWin.ObsWinForm.ObsWinFormLeft
            ' Stored both on the window and in the module field AddJDdata reads, so this must
            ' precede parsing the first data block.
            aParentObsWin.ASASFilterNames = FilterNamesFromAsasFile(DataFilePath)
            asasFilternames = aParentObsWin.ASASFilterNames
            aParentObsWin.DeleteAllObsSets()
            ' Grades A and B (indices 0 and 1) start visible, and C and D start hidden.
            aParentObsWin.ASASGradesVisible(0) = True
            aParentObsWin.ASASGradesVisible(1) = True
            aParentObsWin.ASASGradesVisible(2) = False
            aParentObsWin.ASASGradesVisible(3) = False
            aParentObsWin.ASASGradesColors(0) = My.Forms.Belreno.CM.GetColor(ASASA, 0)
            aParentObsWin.ASASGradesColors(1) = My.Forms.Belreno.CM.GetColor(ASASB, 1)
            aParentObsWin.ASASGradesColors(2) = My.Forms.Belreno.CM.GetColor("ASAS", 2)
            aParentObsWin.ASASGradesColors(3) = My.Forms.Belreno.CM.GetColor(ASASD, 3)
            Base.set_wait_cursor(True)
            Dim objReader As System.IO.StreamReader
            objReader = My.Computer.FileSystem.OpenTextFileReader(DataFilePath)
            Dim adataFilled As Boolean
            aLineString = ""
            Base.set_wait_cursor(True)
            While Not objReader.EndOfStream
                adataFilled = False
                ' Skips comment lines; if the stream ends on comments, adataFilled stays False and
                ' no set is created.
                Do While Not objReader.EndOfStream AndAlso Not adataFilled
                    aLineString = objReader.ReadLine
                    adataFilled = Not IsCommentLine(aLineString)
                Loop
                If adataFilled Then
                    Dim ts As New ObsSet
                    ' The set is added before it is filled so its Key exists to stamp on every
                    ' observation; on failure it is removed again by that key.
                    aParentObsWin.ObsSetAdd(ts)
                    ' The range variables are passed positionally as minimum JD, maximum JD,
                    ' minimum magnitude and maximum magnitude, so tMinMin receives the largest JD.
                    If AddJDdata(objReader, ts.Key, tObs, tMixMin, tMinMin, tMixMax, tMinMax) Then
                        ts.MinJD = tMixMin
                        ts.MaxJD = tMinMin
                        ts.IsASASObsSet = True
                        ts.StarName = tDesignation
                        ts.SetCenterPoints()
                        ts.obs = tObs
                        ' The first column is HJD, so the set is marked as already heliocentric.
                        ts.HeliocentricCorrected = True
                    Else
                        aParentObsWin.ObsSetDelete(ts.Key)
                        MsgBox(constStringCaptured1005, MsgBoxStyle.Critical, ConstStringX4096)
                        aParentObsWin.StartWithDotsAndCrosses()
                        aParentObsWin.ObsWinForm.Close()
                        Return False
                    End If
                End If
            End While
            objReader.Close()
            ' Runs once after all sets exist, so areas, chart and time text reflect the whole
            ' file.
            aParentObsWin.SetObsSetAreas()
            aParentObsWin.ObsWinForm.DrawChart(False)
            aParentObsWin.ObsWinForm.SetTimeText()
            Base.set_wait_cursor(False)
            Return True
        Catch ex As Exception
            Base.set_wait_cursor(False)
            MsgBox("This is not a proper ASAS file", MsgBoxStyle.Critical, "File type error")
            LogException(ex, False)
            Return False
        End Try
    End Function
    ' Column-header markers of an ASAS-3 light-curve file ("#  HJD  MAG_4 ... MER_4 ... GRADE FRAME").
    Private Const ASASObjectLine As String = "#"
    Private Const ASASCoordinatesLine As String = "MAG_"
    Private Const ASASasasidLine As String = "MER_"
    Private Const ASASHeaderLine As String = "HJD"
    Private Const ASASmindesignation As String = "#desig="
    ' Returned for a line without a grade field; never a real grade (A to D).
    Private Const ASASNotFoundMagFlag As String = "?"
    ' Colour scheme of the grades A, B and D (ColorManager's "ASAS" scheme, as grade C uses).
    Private Const ASASA As String = "ASAS"
    Private Const ASASB As String = "ASAS"
    Private Const ASASD As String = "ASAS"
    Private Const constStringCaptured1005 As String = "A data line of this ASAS file could not be read."
    Private Const ConstStringX4096 As String = "ASAS file error"
End Module
