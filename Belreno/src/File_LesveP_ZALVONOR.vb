' Reads a plain-text photometry report, checks it for marker lines, finds the filter column in a
' header line and turns the rows after the data header into one observation set per filter.
' ImportLesveP_ZALVONORLightCurve drives the flow: GetFilters collects the distinct filter values
' and primes the shared module state. ImportLesveP_ZALVONOR is then called once per filter,
' rereads the whole file each time and keeps only the rows that match. GetFieldByFilter relies on
' FieldsCount and CurrentFile set by GetFilters, so GetFilters must run on a file before its rows
' are parsed at positions of 5 or more. Option Compare Text makes = and <> string comparisons
' ignore case, while String.Contains calls stay case-sensitive.
Option Compare Text

Module File_LesveP_ZALVONOR

    ''' <summary>
    ''' Expected token count of a data row for CurrentFile; 0 means it has not yet been worked out
    ''' for that file.
    ''' </summary>
    Dim FieldsCount As Integer
    Dim CurrentFile As String = ""

    ''' <summary>
    ''' Reads the whole file and needs all three markers somewhere in it, in any order; an empty
    ''' path or any read error gives False, and errors are logged.
    ''' </summary>
    Function IsLesveP_ZALVONORFile(aFile As String) As Boolean
        Dim FirstComment As Boolean
        Dim SecondComment As Boolean
        Dim ThirdComments As Boolean
        Try
            If aFile = "" Then Return False
            Dim sr As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            Dim OneLine As String = ""
            Do While Not sr.EndOfStream
                OneLine = sr.ReadLine()
                ' The ElseIf chain tests one marker per line, so a line holding two markers sets
                ' only the first flag that matches.
                If InStr(OneLine, d.jrk, CompareMethod.Text) Then
                    FirstComment = True
                ElseIf InStr(OneLine, "Obj1", CompareMethod.Text) Then
                    SecondComment = True
                ElseIf InStr(OneLine, "Reference star(s)", CompareMethod.Text) Then
                    ThirdComments = True
                End If
            Loop
            sr.Close()
            If FirstComment AndAlso SecondComment Then
                Return ThirdComments
            Else
                Return False
            End If
        Catch ex As Exception
            Base.LogException(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the third line as read; a file with fewer than three lines yields Nothing, because
    ''' ReadLine returns Nothing at the end of the stream.
    ''' </summary>
    Function LesveP_ZALVONOR_Version(aFile As String) As String
        Try
            Dim sr As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            Dim OneLine As String = sr.ReadLine()
            OneLine = sr.ReadLine()
            OneLine = sr.ReadLine()
            sr.Close()
            Return OneLine
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Function LesveP_ZALVONOR_ObservedStar(aFile As String) As String
        Try
            Dim sr As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            Dim OneLine As String = ""
            Dim ObservedStar As String = ""
            Do While Not sr.EndOfStream
                OneLine = sr.ReadLine()
                If InStr(OneLine, "Obj1", CompareMethod.Text) Then
                    ' Assumes the marker starts the line: for "Obj1  XYZ", Mid from character 5
                    ' gives "  XYZ", which trims to "XYZ".
                    ObservedStar = Mid(OneLine, 5)
                    ObservedStar = ObservedStar.Trim()
                    Exit Do
                End If
            Loop
            sr.Close()
            Return ObservedStar
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Function GetField(OneLine As String, FilterPos As Integer) As String
        Return GetFieldByFilter(OneLine, FilterPos)
    End Function
    ''' <summary>
    ''' FieldPos is 1-based and counts tokens after Base.RemoveExtraSpacesFromString and a split on
    ''' single spaces.
    ''' </summary>
    Function GetFieldByFilter(OneLine As String, FieldPos As Integer) As String
        Try
            Dim AllFields As String()
            Dim TheField As String
            Dim FilterFieldPos As Integer
            ' The first four columns are read directly; for example, FieldPos 2 returns
            ' AllFields(1).
            If FieldPos < 5 Then
                AllFields = Base.RemoveExtraSpacesFromString(OneLine.Trim).Split(" ")
                TheField = AllFields(FieldPos - 1)
                Return TheField.Trim
            End If
            FilterFieldPos = FieldPos
            ' Computed on first use from CurrentFile, which GetFilters sets (clearing the count), as
            ' the comparison-star count plus 10.
            If FieldsCount = 0 Then
                FieldsCount = CountLesveP_ZALVONORLines(CurrentFile) + 10
            End If
            AllFields = Base.RemoveExtraSpacesFromString(OneLine.Trim).Split(" ")
            ' Shorter rows shift later columns left. With 3 comparison stars, FieldsCount is 13,
            ' so on an 11-token row FieldPos 12 becomes 12 - 2 = 10, which reads AllFields(9).
            If AllFields.Length < FieldsCount Then
                FilterFieldPos = FieldPos - (FieldsCount - AllFields.Length)
            End If
            TheField = AllFields(FilterFieldPos - 1)
            Return TheField.Trim
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Strips the d.jrm text and every colon, then keeps the text before the first comma; any
    ''' failure gives an empty name.
    ''' </summary>
    Private Function GetObserverName(a As String) As String
        Try
            Dim obs As String = Base.RemoveSubstrFrom(a, d.jrm)
            obs = Base.RemoveSubstrFrom(obs, ":").Trim

            Dim TheName As String()
            TheName = obs.Split(",")

            Return TheName(0)
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Function GetCalibrator(aFile As String) As Integer
        Return GetCalibrator(aFile, d.jro)
    End Function

    ''' <summary>
    ''' Returns the zero-based index of the token equal to aField, compared case-insensitively, in
    ''' the first line containing "LimitingMagnitude" after the d.jrq line; with no match the result
    ''' is 0, the same as a match on the first token.
    ''' </summary>
    Function GetCalibrator(aFile As String, aField As String) As Integer
        Try
            Dim sr As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            Dim OneLine As String = ""
            ' Both scans move forward only, so the "LimitingMagnitude" line must come after the
            ' d.jrq line.
            Do While Not sr.EndOfStream AndAlso Not OneLine.Contains(d.jrq)
                OneLine = sr.ReadLine.Trim
            Loop
            Do While Not sr.EndOfStream AndAlso Not OneLine.Contains("LimitingMagnitude")
                OneLine = sr.ReadLine.Trim
            Loop
            Dim AllFields As String() = Base.RemoveExtraSpacesFromString(OneLine.Trim).Split(" ")
            Dim TheField As String
            Dim FilterPos As Integer
            For i As Integer = 0 To AllFields.Length - 1 Step 1
                TheField = AllFields(i)
                If TheField = aField Then
                    FilterPos = i
                    Exit For
                End If
            Next
            sr.Close()
            Return FilterPos
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Sets CurrentFile and clears FieldsCount, so the next GetField call past column 4 recounts
    ''' the stars for this file.
    ''' </summary>
    Function GetFilters(aFile As String) As List(Of String)
        Try
            Dim FilterPos As Integer = GetCalibrator(aFile)
            Dim FiltersList As New List(Of String)
            Dim aFilter As String
            Base.set_wait_cursor(True)
            Dim sr As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            CurrentFile = aFile
            FieldsCount = 0
            Dim OneLine As String = ""
            ' Every line after the "T (JD)" header is treated as a data row, blank lines included.
            Do While Not sr.EndOfStream AndAlso Not OneLine.Contains("T (JD)")
                OneLine = sr.ReadLine.Trim
            Loop
            Do While Not sr.EndOfStream
                OneLine = sr.ReadLine.Trim
                aFilter = GetField(OneLine, FilterPos)
                FiltersList.Add(aFilter)
            Loop
            sr.Close()
            ' On any error the result is Nothing, and the caller's For Each over it then throws
            ' into that caller's own Catch.
            Return FiltersList.Distinct().ToList()
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Function IsLesveP_ZALVONORObservationLine(OneLine As String) As Boolean
        Try
            ' Needs the first two characters to equal d.jrs and the eighth character to be a
            ' period.
            Return (Left(OneLine, 2) = d.jrs) AndAlso (Mid(OneLine, 8, 1) = ".")
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the highest N from 10 down to 1 for which "Star" &amp; N appears on the second line
    ''' after the d.jru line, or 0 if none does. Counting downward stops "Star1" from matching
    ''' inside "Star10".
    ''' </summary>
    Function CountLesveP_ZALVONORLines(aFile As String) As Integer
        Try
            Base.set_wait_cursor(True)
            Dim sr As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            Dim OneLine As String = ""
            Do While Not sr.EndOfStream AndAlso Not OneLine.Contains(d.jru)
                OneLine = sr.ReadLine.Trim
            Loop
            OneLine = sr.ReadLine
            OneLine = sr.ReadLine

            ' This local Short hides the module-level FieldsCount, so counting here leaves the
            ' cached value untouched.
            Dim FieldsCount As Short
            FieldsCount = 10
            Dim FoundTheLastStar As Boolean = False
            Do While FieldsCount > 0 AndAlso FoundTheLastStar = False
                If InStr(OneLine, "Star" & FieldsCount, CompareMethod.Text) Then
                    FoundTheLastStar = True
                    Exit Do
                End If
                FieldsCount -= 1
            Loop
            sr.Close()
            Return FieldsCount

        Catch ex As Exception
            Base.set_wait_cursor(False)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Fills Obs only with rows whose filter column equals Filter, and widens the JD and magnitude
    ''' ranges as it goes. Any layout mismatch, early end of stream or conversion error returns
    ''' False. ObservedStar and Observer are ByRef, so values found on earlier calls carry over to
    ''' later ones.
    ''' </summary>
    Function ImportLesveP_ZALVONOR(FilePath As String, Filter As String, ObsSetKey As String, ByRef ObservedStar As String, ByRef Observer As String, ByRef Obs As ObsSet.Observation(),
                           ByRef MinJD As Double, ByRef MaxJD As Double, ByRef MinMag As Double, ByRef MaxMag As Double) As Boolean
        Try
            Base.set_wait_cursor(True)
            Dim FN_Pos As Integer = GetCalibrator(FilePath)

            Dim sr As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(FilePath)
            Dim OneLine As String = sr.ReadLine.Trim
            Dim FoundTheObservedStar As Boolean = False
            OneLine = sr.ReadLine.Trim
            Dim str As String = d.jrw
            ' The second line must start with d.jrw, compared case-insensitively, or the file is
            ' rejected.
            If Left(OneLine, str.Length) <> str Then
                sr.Close()
                Return False
            End If


            Do While (Not sr.EndOfStream AndAlso Not OneLine.Contains(d.jry) AndAlso Not OneLine.Contains(d.jsa))
                OneLine = sr.ReadLine.Trim
            Loop
            If sr.EndOfStream Then
                sr.Close()
                Return False
            End If
            If OneLine.Contains(d.jsc) Then
                Observer = GetObserverName(OneLine)
            ElseIf OneLine.Contains(d.jse) Then
                ObservedStar = Trim(Base.RemoveSubstrFrom(OneLine, d.jsg))
                FoundTheObservedStar = True
            End If
            ' Skipped once the star name is known; otherwise it advances to the d.jsi line.
            Do While (Not sr.EndOfStream AndAlso Not FoundTheObservedStar AndAlso Not OneLine.Contains(d.jsi))
                OneLine = sr.ReadLine.Trim
            Loop
            If sr.EndOfStream Then
                sr.Close()
                Return False
            End If
            If FoundTheObservedStar Then
            ElseIf OneLine.Contains(d.jsk) Then
                ObservedStar = Trim(Base.RemoveSubstrFrom(OneLine, d.jsm))
                FoundTheObservedStar = True
            End If
            Do While Not sr.EndOfStream AndAlso Not OneLine.Contains(d.jso)
                OneLine = sr.ReadLine.Trim
            Loop
            If sr.EndOfStream Then
                sr.Close()
                Return False
            End If
            ' Data starts on the line right after the d.jso header.
            OneLine = sr.ReadLine.Trim
            Dim ObsCounter As Long = 0
            ReDim Obs(ObsCounter)
            Dim OneObs As String()
            Dim EOF As Boolean = False
            ' The opposite extreme sentinels let the first value replace both ends of each range.
            MinJD = 9.99E+101
            MaxJD = -9.99E+101
            MinMag = 9.99E+101
            MaxMag = -9.99E+101

            If sr.EndOfStream Then
                EOF = True
            End If
            ' EOF lets the loop run once more after the final line has been read, so that last row
            ' is still processed.
            Do While Not sr.EndOfStream OrElse EOF
                OneObs = Base.RemoveExtraSpacesFromString(OneLine).Split(" ")
                Obs(ObsCounter).Filter = GetField(OneLine, FN_Pos)
                ' A row with another filter reuses the current slot. If it is the last row, the
                ' spare slot is trimmed; with no matches ReDim to -1 leaves an empty array.
                If Obs(ObsCounter).Filter <> Filter Then
                    If sr.EndOfStream Then
                        ReDim Preserve Obs(ObsCounter - 1)
                        Exit Do
                    End If
                    OneLine = sr.ReadLine.Trim
                    EOF = sr.EndOfStream
                    Continue Do
                End If
                Obs(ObsCounter).jd = OneObs(0)
                Base.UpdateMinMaxValue(Obs(ObsCounter).jd, MinJD, MaxJD)
                ' A leading "<" marks an upper limit: "<14.2" gives FainterThan True and mag 14.2.
                If Left(OneObs(1), 1) = "<" Then
                    Obs(ObsCounter).FainterThan = True
                    Obs(ObsCounter).mag = Mid(OneObs(1), 2)
                Else
                    Obs(ObsCounter).FainterThan = False
                    Obs(ObsCounter).mag = OneObs(1)
                End If
                Base.UpdateMinMaxValue(Obs(ObsCounter).mag, MinMag, MaxMag)
                ' A non-numeric error column stores the 9.99E+101 sentinel, which the next check
                ' uses to leave the range unchanged.
                If Not IsNumeric(OneObs(2)) Then
                    Obs(ObsCounter).mag_error = 9.99E+101
                Else
                    Obs(ObsCounter).mag_error = OneObs(2)
                End If
                ' Error bars widen the range; for mag 12.5 and error 0.03, the values 12.53 and
                ' 12.47 are also fed to the min/max update.
                If Not (Math.Abs(Obs(ObsCounter).mag_error) = 9.99E+101) Then
                    Base.UpdateMinMaxValue((Obs(ObsCounter).mag + Obs(ObsCounter).mag_error), MinMag, MaxMag)
                    Base.UpdateMinMaxValue((Obs(ObsCounter).mag - Obs(ObsCounter).mag_error), MinMag, MaxMag)
                End If
                Obs(ObsCounter).Active = True
                Obs(ObsCounter).ObsSetKey = ObsSetKey
                Obs(ObsCounter).ObsCode = Observer
                If EOF Then
                    Exit Do
                End If
                OneLine = sr.ReadLine.Trim
                EOF = sr.EndOfStream
                ObsCounter += 1
                ReDim Preserve Obs(ObsCounter)
            Loop
            Base.set_wait_cursor(False)
            sr.Close()
            Return True
        Catch ex As Exception
            Base.set_wait_cursor(False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Opens a new observation window with one set per distinct filter. If any filter fails to
    ''' import, the window and all its sets are discarded after a message.
    ''' </summary>
    Sub ImportLesveP_ZALVONORLightCurve(DataFilePath As String)
        Try
            Base.set_wait_cursor(True)
            Dim Obs As ObsSet.Observation()
            Dim MinJD As Double, MaxJD As Double
            Dim ObservedStar As String = ""
            Dim Observer As String = ""
            Dim ObsWindow As ObsWindow = My.Forms.Belreno.CreateNewObsWin(True, True)
            ObsWindow.CreationDateJD = Base.GetJulianDateNow()
            Dim FiltersList As List(Of String) = GetFilters(DataFilePath)
            Dim MinMag As Double, MaxMag As Double
            For Each Filter As String In FiltersList
                Dim OSet As New ObsSet
                ' The set is added before import so that its Key can stamp each observation.
                ObsWindow.ObsSetAdd(OSet)
                If ImportLesveP_ZALVONOR(DataFilePath, Filter, OSet.Key, ObservedStar, Observer, Obs, MinJD, MaxJD, MinMag, MaxMag) Then
                    OSet.obs = Obs
                    OSet.MinJD = MinJD
                    OSet.MaxJD = MaxJD
                    OSet.StarName = ObservedStar
                    OSet.InitObsCode()
                    ' The marker colour is looked up by filter name, so sets for the same filter
                    ' get the same colour.
                    OSet.MarkerColor = My.Forms.Belreno.CM.GetColor(AAVSOFileMarkers.cfmFilter, Filter)
                    If ObservedStar <> "" Then ObsWindow.ObsWinForm.TitleLabel.Text = ObservedStar.Trim
                Else
                    ' Removing the failed set, then all others, and closing the form leaves no
                    ' partial window behind.
                    Base.set_wait_cursor(False)
                    ObsWindow.ObsSetDelete(OSet.Key)
                    MsgBox(d.jss, MsgBoxStyle.Critical, d.jsu)
                    ObsWindow.DeleteAllObsSets()
                    ObsWindow.ObsWinForm.Close()
                    Exit Sub
                End If
            Next

            ObsWindow.IsLPReportFileLightCurve = True
            ObsWindow.LPReportFile = DataFilePath
            ObsWindow.ObsWinForm.Left = ObsWindow.ObsWinForm.ObsWinFormLeft
            ObsWindow.ObsWinForm.ShowAll(False)
            ObsWindow.ObsWinForm.OptimizeScale()
            Base.set_wait_cursor(False)
        Catch ex As Exception
            Base.set_wait_cursor(False)
            MsgBox("This is not a proper Lesve Photometry ZALVONOR Report file", MsgBoxStyle.Critical, "File type error")
        End Try
    End Sub

End Module
