' Loads AAVSO Extended File Format text into a new observation window, with one observation set
' per filter. Read_AAVSOExtendedFileFormat creates the window, asks
' AAVSOExtFileFormat_FiltersControl for the distinct filters found after the data marker, and then
' calls AAVSOExtFileFormat_Data once per filter. Each of those calls reopens and rereads the whole
' file, checks the header order and keeps only data lines whose fifth field matches that filter. A
' failure for any filter deletes that set, reports the error and closes the window. Option Compare
' Text makes the = and <> string comparisons here case-insensitive, including the filter match.
Option Compare Text

Imports System.IO
Imports System.Windows.Forms

Module LesveP_AAVSO_File

    ''' <summary>
    ''' Reads the whole file. It passes only when the AAVSOFileMarkers.cDelimitedAAVSOFile text, a #DELIM line
    ''' and a #OBSTYPE line all appear somewhere. An empty path returns False without opening
    ''' anything.
    ''' </summary>
    Public Function IsItLesveP_AAVSO_FileFormat(ByVal aFile As String) As Boolean

        ' Here we check for the header and footer file format strings 
        ' we search for 'Delimited AAVSO File' and '#DELIM' and '#OBSTYPE'

        Dim DelimitedAAVSOFileExists As Boolean
        Dim DelimeterExists As Boolean
        Dim ObsTypeExists As Boolean
        Dim xString As String
        Dim InFile As StreamReader

        Try

            If aFile = "" Then Return False

            InFile = My.Computer.FileSystem.OpenTextFileReader(aFile)
            xString = ""
            Do While InFile.EndOfStream = False
                xString = InFile.ReadLine
                ' The ElseIf chain sets at most one flag per line, so a line holding two markers
                ' counts only for the first one tested.
                If InStr(xString, AAVSOFileMarkers.cDelimitedAAVSOFile, CompareMethod.Text) <> 0 Then
                    DelimitedAAVSOFileExists = True
                ElseIf InStr(xString, "#DELIM", CompareMethod.Text) <> 0 Then
                    DelimeterExists = True
                ElseIf InStr(xString, "#OBSTYPE", CompareMethod.Text) <> 0 Then
                    ObsTypeExists = True
                End If
            Loop
            InFile.Close()

            If Not (DelimitedAAVSOFileExists) OrElse Not (DelimeterExists) Then

                Return False

            Else

                Return ObsTypeExists

            End If

        Catch ex As Exception

            ' Errors while opening or reading the file are logged and reported as not this format.
            LogException(ex, False)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Returns the text from character 8 onward of the first line containing "#DELIM", trimmed, so
    ''' the tag is expected at the start of the line: "#DELIM=," gives ",". When there is no such
    ''' line the result is "", and errors are logged and also give "".
    ''' </summary>
    Public Function IdentifyDelimiter(ByVal aFile As String) As String

        Try
            If aFile = "" Then
                Return (False)
            End If

            Dim InFile As StreamReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            Dim xString As String = ""
            Dim Delimiter As String = ""
            Do While InFile.EndOfStream = False

                xString = InFile.ReadLine
                If InStr(xString, "#DELIM", CompareMethod.Text) <> 0 Then
                    Delimiter = Mid(xString, 8).Trim
                    Exit Do
                End If
            Loop
            InFile.Close()
            Return Delimiter

        Catch ex As Exception
            LogException(ex, False)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Returns the first field of the line that follows the first "#NAME" line, split with the
    ''' delimiter from IdentifyDelimiter, which reads the file separately. A missing "#NAME" line
    ''' gives "", and so does any error, such as "#NAME" being the last line.
    ''' </summary>
    Public Function AAVSOExtFileFormat_NameField(ByVal aFile As String) As String

        Try
            Dim InFile As StreamReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            Dim xString As String
            Dim Delimiter As String = IdentifyDelimiter(aFile)
            Dim StarName As String = ""
            Do While InFile.EndOfStream = False

                xString = InFile.ReadLine
                If InStr(xString, "#NAME", CompareMethod.Text) <> 0 Then
                    xString = InFile.ReadLine
                    Dim data() As String = xString.Split(Delimiter)
                    StarName = data(0)
                    Exit Do
                End If
            Loop
            InFile.Close()
            Return StarName

        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Returns the fifth field after any remark has been cut off. A line with fewer than five
    ''' fields raises an index error, which AAVSOExtFileFormat_FiltersControl turns into Nothing.
    ''' </summary>
    Public Function AAVSOExtFileFormat_FiltersControlField(ByVal OneLine As String, ByVal Delimiter As String) As String

        Dim OneLine2 = StripAllRemarks(OneLine)
        Dim data() As String = OneLine2.Split(Delimiter)
        Return data(4)

    End Function

    ''' <summary>
    ''' Scans the data lines after the AAVSOFileMarkers.cStarData line, ignoring blank and '#' lines, and returns
    ''' each filter once. Any error, including a short data line, returns Nothing. The busy state is
    ''' left on for the caller.
    ''' </summary>
    Public Function AAVSOExtFileFormat_FiltersControl(ByVal aFile As String) As List(Of String)

        Try

            Dim ListOfFilters As New List(Of String)

            set_wait_cursor(True)

            ' The delimiter is found in its own pass over the file before this reader opens the
            ' file again.
            Dim Delimiter As String = IdentifyDelimiter(aFile)

            Dim InFile As StreamReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            Dim xString As String = ""
            ' Exits after reading the line holding AAVSOFileMarkers.cStarData, so that line is never treated as
            ' data.
            Do While Not (InFile.EndOfStream) AndAlso Not (xString.Contains(AAVSOFileMarkers.cStarData))
                xString = InFile.ReadLine.Trim
            Loop

            Do While InFile.EndOfStream = False

                xString = InFile.ReadLine.Trim
                If xString.Length = 0 Then
                    Continue Do
                End If

                If Left(xString, 1) = "#" Then
                    Continue Do
                End If

                ListOfFilters.Add(AAVSOExtFileFormat_FiltersControlField(xString, Delimiter))

            Loop
            InFile.Close()

            ' Distinct keeps first-seen order and compares exactly, so "V" and "v" give two
            ' entries, even though the later filter match in AAVSOExtFileFormat_Data ignores case.
            Return (ListOfFilters.Distinct().ToList)

        Catch ex As Exception
            ' Read_AAVSOExtendedFileFormat loops over this result directly, so Nothing makes that
            ' loop fail and its error message appear.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns True unless the first character is "#"; an empty line counts as not a comment.
    ''' </summary>
    Public Function NotCommentLine(ByVal OneLine As String) As Boolean

        Try
            NotCommentLine = (Not Left(OneLine, 1) = "#")

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Fills Obs with the data lines whose filter matches Filter. The header must have, in this
    ''' order, a first non-blank line containing AAVSOFileMarkers.cDELIM, a AAVSOFileMarkers.cOBSCODE line, a AAVSOFileMarkers.cDELIM line
    ''' at or after it, and a AAVSOFileMarkers.cStarData line. Reaching end of file while looking for any of
    ''' them, including finding it on the last line, returns False.
    ''' </summary>
    Public Function AAVSOExtFileFormat_Data(ByVal FilePath As String,
                                    ByVal Filter As String, ByVal ObsSetKey As String,
                                    ByRef ObservedStar As String, ByRef Observer As String,
                                    ByRef Obs() As ObsSet.Observation,
                                    ByRef MinJD As Double, ByRef MaxJD As Double,
                                    ByRef MinMag As Double, ByRef MaxMag As Double) As Boolean

        'This reads *.txt AAVSO Extended File Format files (.txt file)

        Try
            set_wait_cursor(True)

            Dim InFile As StreamReader = My.Computer.FileSystem.OpenTextFileReader(FilePath)

            'Skip empty lines and check the first header line
            Dim xString As String = InFile.ReadLine.Trim
            Do While xString.Length = 0 AndAlso Not InFile.EndOfStream
                xString = InFile.ReadLine.Trim
            Loop
            If InFile.EndOfStream OrElse Not xString.ToUpper.Contains(AAVSOFileMarkers.cDELIM) Then
                InFile.Close()
                Return False
            End If

            'Read up to the observer code line
            Do While Not InFile.EndOfStream AndAlso Not xString.ToUpper.Contains(AAVSOFileMarkers.cOBSCODE)
                xString = InFile.ReadLine.Trim
            Loop
            If InFile.EndOfStream Then
                InFile.Close()
                Return False
            End If

            ' "#OBSCODE=ABC" gives the observer "ABC", and that code is later written on every
            ' stored observation.
            Observer = Trim(StripComments(xString, AAVSOFileMarkers.cOBSCODE))

            'Read up to the #DELIM line
            Do While Not InFile.EndOfStream AndAlso Not xString.ToUpper.Contains(AAVSOFileMarkers.cDELIM)
                xString = InFile.ReadLine.Trim
            Loop
            If InFile.EndOfStream Then
                InFile.Close()
                Return False
            End If

            'Figure out the delimeter
            Dim Delimiter As String = Trim(StripComments(xString.ToUpper, AAVSOFileMarkers.cDELIM))

            Do While Not InFile.EndOfStream AndAlso Not xString.ToUpper.Contains(AAVSOFileMarkers.cStarData)
                xString = InFile.ReadLine.Trim
            Loop
            If InFile.EndOfStream Then
                InFile.Close()
                Return False
            End If

            'We are now looking at the #DATA line
            xString = InFile.ReadLine.Trim

            Dim ar() As String

            Dim LineCount As Long = 0
            ReDim Obs(LineCount)
            Dim IsLastLine As Boolean = False
            ' The bounds start at ±9.99E+101; when no line matches they are returned unchanged and
            ' Obs is left empty.
            MinJD = 9.99E+101
            MaxJD = -9.99E+101
            MinMag = 9.99E+101
            MaxMag = -9.99E+101

            If InFile.EndOfStream Then IsLastLine = True

            ' Now we read in the observations
            Do While (InFile.EndOfStream = False) OrElse IsLastLine

                ' Blank lines and lines starting with "#" are skipped, and on the last line they
                ' end the loop.
                If (xString.Length = 0) OrElse (Left(xString, 1) = "#") Then

                    If (IsLastLine) Then
                        ' The free slot made after the last stored line is cut off.
                        ReDim Preserve Obs(LineCount - 1)
                        Exit Do
                    Else
                        xString = InFile.ReadLine.Trim
                        IsLastLine = InFile.EndOfStream
                        Continue Do
                    End If

                End If

                ar = xString.Split(Delimiter)

                ' Set the Filter
                Obs(LineCount).Filter = ar(4)
                ' A non-matching line is not stored, and its slot is reused by the next line.
                If Obs(LineCount).Filter <> Filter Then

                    If (InFile.EndOfStream) Then

                        ReDim Preserve Obs(LineCount - 1)
                        Exit Do

                    Else

                        xString = InFile.ReadLine.Trim
                        IsLastLine = InFile.EndOfStream
                        Continue Do

                    End If

                End If

                ' This is overwritten by every stored line, so the star name of the last matching
                ' line is returned.
                ObservedStar = ar(0)
                Obs(LineCount).jd = CDbl(ar(1))
                UpdateMinMaxValue(Obs(LineCount).jd, MinJD, MaxJD)

                ' A leading "<" marks a fainter-than estimate: "<14.2" gives Mag 14.2 with
                ' FainterThan True.
                If Left(ar(2), 1) = "<" Then
                    Obs(LineCount).FainterThan = True
                    Obs(LineCount).Mag = CDbl(Mid(ar(2), 2))
                Else
                    Obs(LineCount).FainterThan = False
                    Obs(LineCount).Mag = CDbl(ar(2))
                End If
                UpdateMinMaxValue(Obs(LineCount).mag, MinMag, MaxMag)

                ' A non-numeric error column is stored as 9.99E+101 and kept out of the magnitude
                ' range. A numeric error passes mag plus and minus the error to the range update;
                ' for example, Mag 12.0 with error 0.05 passes 12.05 and 11.95.
                If Not IsNumeric(ar(3)) Then
                    Obs(LineCount).mag_error = 9.99E+101
                Else
                    Obs(LineCount).mag_error = CDbl(ar(3))
                End If
                If Math.Abs(Obs(LineCount).mag_error) <> 9.99E+101 Then
                    UpdateMinMaxValue(Obs(LineCount).mag + Obs(LineCount).mag_error, MinMag, MaxMag)
                    UpdateMinMaxValue(Obs(LineCount).mag - Obs(LineCount).mag_error, MinMag, MaxMag)
                End If

                Obs(LineCount).Active = True
                Obs(LineCount).ObsSetKey = ObsSetKey
                Obs(LineCount).ObsCode = Observer

                ' On the last line the loop ends without growing the array, so there is no free
                ' slot to trim.
                If IsLastLine Then Exit Do

                xString = InFile.ReadLine.Trim
                IsLastLine = InFile.EndOfStream
                LineCount += 1
                ReDim Preserve Obs(LineCount)

            Loop

            set_wait_cursor(False)

            InFile.Close()

            ' Returns True even when no line matched the filter.
            Return True

        Catch ex As Exception

            ' Conversion errors and short data lines end up here; they are logged and return
            ' False.
            set_wait_cursor(False)
            LogException(ex, False)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' StarName and ObserverName are passed ByRef to every per-filter read, so a later read can
    ''' change them; the window title follows the latest non-empty star name.
    ''' </summary>
    Public Sub Read_AAVSOExtendedFileFormat(ByVal DataFilePath As String)

        Dim ObserverName As String
        Dim StarName As String
        Dim Obs() As ObsSet.Observation
        Dim MinJD As Double
        Dim MaxJD As Double
        Dim MinMag As Double
        Dim MaxMag As Double
        Dim theParentObsWin As ObsWindow = Nothing

        Try
            set_wait_cursor(True)

            ObserverName = ""
            StarName = ""

            theParentObsWin = Belreno.CreateNewObsWin(True, True)

            theParentObsWin.CreationDateJD = GetJulianDateNow()

            Dim thisFiltersControl As List(Of String) = AAVSOExtFileFormat_FiltersControl(DataFilePath)

            ' Each filters control value is a data set which we add here
            For Each nextfilter In thisFiltersControl
                Dim NewObsSet As New ObsSet()

                ' The set is registered before reading so its Key can be stamped on each
                ' observation; a failed read deletes it again.
                Call theParentObsWin.ObsSetAdd(NewObsSet)

                If AAVSOExtFileFormat_Data(DataFilePath, nextfilter, NewObsSet.Key,
                               StarName, ObserverName, Obs,
                               MinJD, MaxJD, MinMag, MaxMag) Then

                    NewObsSet.obs = Obs
                    NewObsSet.MinJD = MinJD
                    NewObsSet.MaxJD = MaxJD
                    NewObsSet.StarName = StarName
                    NewObsSet.SetReportTransit()
                    ' The marker color is chosen from the filter name.
                    NewObsSet.MarkerColor = Belreno.CM.GetColor(AAVSOFileMarkers.cfmFilter, nextfilter)

                    If StarName <> "" Then
                        theParentObsWin.ObsWinForm.TitleLabel.Text = StarName.Trim
                    End If

                Else

                    set_wait_cursor(False)
                    theParentObsWin.ObsSetDelete(NewObsSet.Key)
                    MsgBox(Loc.JSONObservationWrongFileFormatError, MsgBoxStyle.Critical, Loc.JSONObservationWrongFileFormatErrorTitle)
                    theParentObsWin.StartWithDotsAndCrosses()
                    theParentObsWin.ObsWinForm.Close()
                    Exit Sub

                End If

            Next

            ' The window records that it came from a report file and keeps the file's path.
            theParentObsWin.IsLPReportFileLightCurve = True
            theParentObsWin.LPReportFile = DataFilePath

            theParentObsWin.ObsWinForm.Left = theParentObsWin.ObsWinForm.ObsWinFormLeft
            theParentObsWin.ObsWinForm.LC_Busy_Working(False)

            theParentObsWin.ObsWinForm.ShowAll()

            set_wait_cursor(False)

        Catch ex As Exception

            ' Any exception, including a Nothing filter list, shows the format message and closes
            ' the window if it was created.
            set_wait_cursor(False)
            MsgBox("This is not a proper AAVSO Extended File Format file",
                       MsgBoxStyle.Critical, "File type error")
            If theParentObsWin IsNot Nothing Then theParentObsWin.ObsWinForm.Close()

        End Try

    End Sub

    ''' <summary>The header value after Tag: "#OBSCODE=ABC" with Tag "#OBSCODE" gives "ABC".</summary>
    Private Function StripComments(ByVal OneLine As String, ByVal Tag As String) As String
        ' InStr is 1-based, so Mid starts right after the tag. An "=" is removed only when it
        ' directly follows the tag, and callers Trim the rest.
        Dim Value As String = Mid(OneLine, InStr(OneLine, Tag, CompareMethod.Text) + Tag.Length)
        If Left(Value, 1) = "=" Then Value = Mid(Value, 2)
        Return Value
    End Function

    ''' <summary>The data line without its in-line remark: everything from the first "#" on is dropped.</summary>
    Private Function StripAllRemarks(ByVal OneLine As String) As String
        ' Example: in "a,b#note" the "#" is at position 4, so the first 3 characters, "a,b", are
        ' returned.
        Dim RemarkPos As Integer = InStr(OneLine, "#")
        If RemarkPos = 0 Then Return OneLine
        Return Left(OneLine, RemarkPos - 1)
    End Function

End Module
