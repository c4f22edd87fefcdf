' Opens a DASCH light-curve file as two observation sets in one window. IsDASCHFile checks the
' first line, and ReadStarName takes the star name from that same line. ReadDASCHObservations
' skips seven lines, parses tab-separated rows, and keeps one of two selections. The first
' selection is the rows whose flag words pass two masks with an error under 0.4. The second is the
' rows that fail a mask. OpenDASCHFile calls the reader twice: first for the red set, shown white
' with every point inactive, then, only if that read succeeded, for the black set in lime green.
' FlagsToBinary and FlagsPassFilter turn the flag columns into bit strings and test them.
Option Compare Text

Imports System.IO

Module File_DASCH

    Public Function IsDASCHFile(ByVal aFile As String) As Boolean

        Dim LineOk As Boolean = False
        Dim ThisHeader As String = d.fsj.ToUpper
        Try
            If aFile = "" Then Return False

            Dim objReader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            Dim sLine As String = objReader.ReadLine.ToUpper
            ' The upper-cased first line must start with the text of d.fsj and also contain the
            ' texts of d.fsl and d.fsn.
            LineOk = (Left(sLine, ThisHeader.Length).ToUpper = ThisHeader)
            If Not (LineOk) Then
                Return False
            End If

            ThisHeader = d.fsl.ToUpper
            ' InStr gives the match position or 0. Converting to Boolean turns any position into
            ' True and 0 into False.
            LineOk = InStr(sLine, ThisHeader.ToUpper, CompareMethod.Text)
            If Not (LineOk) Then
                Return False
            End If

            ThisHeader = d.fsn.ToUpper
            LineOk = InStr(sLine, ThisHeader.ToUpper, CompareMethod.Text)
            If Not (LineOk) Then
                Return False
            End If

            objReader.Close()
            Return LineOk

        Catch ex As Exception
            Return False
        End Try

    End Function


    Private Function ReadStarName(ByVal aFile As String) As String
        Try
            If aFile = "" Then Return ""
            Dim objReader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            Dim r As String = ""
            Dim sLine As String = RemoveExtraSpacesFromString(objReader.ReadLine)
            Dim ss() As String = sLine.Split(" ")
            ' After the line is split on single spaces, the fifth token is the name. A line with
            ' fewer than five tokens gives an empty name.
            If ss.Count >= 5 Then r = ss(4)
            objReader.Close()
            Return r
        Catch ex As Exception
            LogException(ex, False)
            Return ""
        End Try
    End Function


    Public Function ReadDASCHObservations(ByVal FilePath As String,
                         ByVal BlackObs As Boolean,
                         ByVal ObsSetKey As String,
                         ByRef Obs() As ObsSet.Observation,
                         ByRef MinJD As Double,
                         ByRef MaxJD As Double,
                         ByRef MinMag As Double,
                         ByRef MaxMag As Double) As Boolean

        Try
            set_wait_cursor(True)

            Dim objReader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(FilePath)
            Dim sLine As String = ""


            'Skip 7 lines:
            For i As Int16 = 1 To 7
                objReader.ReadLine()
                ' A file that ends within the seven skipped lines is rejected.
                If objReader.EndOfStream Then
                    objReader.Close()
                    Return False
                End If
            Next i


            ''Fetch all observations into Obs1
            Dim curObs As Long = 0, Obs1() As ObsSet.Observation
            ReDim Obs1(curObs)
            MinJD = 9.99E+101
            MaxJD = -MinJD
            MinMag = MinJD
            MaxMag = -MinMag

            While (Not objReader.EndOfStream)
                sLine = RemoveExtraSpacesFromString(objReader.ReadLine.Trim)
                Dim s() As String = sLine.Split(vbTab)
                ' Column 0 is the JD, column 2 the magnitude and column 3 its error. A non-numeric
                ' value or a short row throws, and the catch then returns False, discarding every
                ' row read so far.
                Obs1(curObs).jd = CDbl(s(0))
                Obs1(curObs).mag = CDbl(s(2))
                Obs1(curObs).mag_error = CDbl(s(3))
                Obs1(curObs).Active = True
                ' Columns 11 and 14 are flag words. They are stored as bit strings in the Filter
                ' and ObsCode fields for FlagsPassFilter, so 5 becomes 101.
                Obs1(curObs).Filter = FlagsToBinary(CLng(s(11)))
                Obs1(curObs).ObsCode = FlagsToBinary(CLng(s(14)))
                curObs += 1
                ReDim Preserve Obs1(curObs)
            End While
            objReader.Close()
            ' This drops the spare trailing slot left by the growth step.
            ReDim Preserve Obs1(curObs - 1)


            ''Select the observations to plot
            ''(Obs1 contains all observations,
            ''Obs will contain the selected observations)
            curObs = 0
            ReDim Obs(curObs)
            For i As Long = 0 To Obs1.Count - 1
                ' Black rows need an error below 0.4, while red rows have no error cut. So a row
                ' with error 0.5 that passes both masks ends up in neither set.
                If BlackObs And Obs1(i).mag_error >= 0.4 Then Continue For
                Dim GoodFilter As Boolean = FlagsPassFilter(Obs1(i).Filter, d.fsp)
                ' The mask is right-aligned against the flag string. Flags 17 give 10001, whose
                ' first digit meets mask position 9, a 1, so the row fails. Flags 2 give 10, whose
                ' 1 meets position 12, a 0, so the row passes.
                Dim GoodObsCode As Boolean = FlagsPassFilter(Obs1(i).ObsCode, "0000000010001")
                If BlackObs Then
                    If Not (GoodFilter) OrElse Not (GoodObsCode) Then Continue For
                Else
                    ' Red keeps the rows that fail either mask, which is the complement of the
                    ' flag test.
                    If GoodFilter AndAlso GoodObsCode Then Continue For
                End If
                Obs(curObs) = Obs1(i)
                Obs(curObs).ObsSetKey = ObsSetKey
                ' The magnitude range always takes in both error bars; unlike the AID reader,
                ' there is no unknown-error check.
                UpdateMinMaxValue(Obs(curObs).mag + Obs(curObs).mag_error, MinMag, MaxMag)
                UpdateMinMaxValue(Obs(curObs).mag - Obs(curObs).mag_error, MinMag, MaxMag)
                UpdateMinMaxValue(Obs(curObs).jd, MinJD, MaxJD)
                curObs += 1
                ReDim Preserve Obs(curObs)
            Next
            ReDim Preserve Obs(curObs - 1)


            set_wait_cursor(False)
            Return True

        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
            Return False
        End Try

    End Function


    Public Function FlagsPassFilter(ByVal AQflags As String, ByVal AQFLAGSFilter As String) As Boolean
        'Returns FALSE if AQFLAGSFilter (e.g. "1011000") contains any 1's in the 
        'same positions as AQflags (e.g. "1101110").
        Try
            ' The strings are aligned at their right ends: flag digit i meets filter position
            ' Len(filter) - Len(flags) + i.
            Dim FilterLen As Integer = AQflags.Length
            For i As Integer = 1 To FilterLen
                If Mid(AQflags, i, 1) = "1" Then
                    Dim j As Integer = AQFLAGSFilter.Length - AQflags.Length + i
                    ' Flag digits that reach past the left end of the filter have no filter digit
                    ' to meet, so they cannot fail.
                    If j < 1 Then Continue For
                    If Mid(AQFLAGSFilter, j, 1) = "1" Then Return False
                End If
            Next
            Return True
        Catch ex As Exception
            ' Any exception, such as Nothing passed as flags, counts as passing.
            Return True
        End Try
    End Function


    Public Sub OpenDASCHFile(ByVal DataFilePath As String)
        Try
            set_wait_cursor(True)
            Dim BlackObset As New ObsSet
            Dim RedObsset As New ObsSet

            Dim Observer As String = ""
            ' The name is read in a separate pass over the first line, independent of whether the
            ' observations parse.
            Dim ObservedStar As String = ReadStarName(DataFilePath)
            Dim BlackObs() As ObsSet.Observation = Nothing
            Dim RedObs() As ObsSet.Observation = Nothing
            Dim weHaveRedData As Boolean = False
            Dim MinJD As Double, MaxJD As Double, MinMag As Double, MaxMag As Double

            Dim ObsWin As ObsWindow = Belreno.CreateNewObsWin(True, True)

            ''DASCH files will contain their own ephemeris, so define the CreationDate explicitly here
            ObsWin.CreationDateJD = GetJulianDateNow()


            ObsWin.IsDASCHLightCurve = True
            ' Both sets join the window before reading so that their Keys exist to stamp on the
            ' rows. A set whose read fails is deleted again.
            ObsWin.ObsSetAdd(BlackObset)

            ObsWin.ObsSetAdd(RedObsset)


            ''Fetch the red observations first
            If (ReadDASCHObservations(DataFilePath, False, RedObsset.Key, RedObs, MinJD, MaxJD, MinMag, MaxMag)) Then

                weHaveRedData = True

                RedObsset.obs = RedObs
                RedObsset.MinJD = MinJD
                RedObsset.MaxJD = MaxJD
                RedObsset.SetCenterPoints()
                RedObsset.MarkerColor = Color.White
                RedObsset.Description = d.fsr
                RedObsset.StarName = ObservedStar

                ''Inactivate the red obs
                Dim LastObs As Long = RedObsset.obs.LongCount - 1
                ' Every red observation is switched to inactive once loaded.
                For i As Long = 0 To LastObs
                    RedObsset.obs(i).Active = False
                Next
            Else
                weHaveRedData = False
                set_wait_cursor(False)
                ObsWin.ObsSetDelete(RedObsset.Key)
                MsgBox(d.fst, vbCritical, d.fsv)
            End If


            ''Fetch Black Obs
            If weHaveRedData Then
                ' The second read resets MinJD through MaxMag, so the black set gets ranges of its
                ' own.
                If (ReadDASCHObservations(DataFilePath, True, BlackObset.Key, BlackObs, MinJD, MaxJD, MinMag, MaxMag)) Then

                    weHaveRedData = True

                    BlackObset.obs = BlackObs
                    BlackObset.MinJD = MinJD
                    BlackObset.MaxJD = MaxJD
                    BlackObset.SetCenterPoints()
                    BlackObset.MarkerColor = Color.LimeGreen
                    BlackObset.Description = d.fsx
                    BlackObset.StarName = ObservedStar
                Else
                    set_wait_cursor(False)
                    ObsWin.ObsSetDelete(BlackObset.Key)
                    MsgBox(d.fsz, vbCritical, "File type error")
                End If

            End If


            ' This flag reflects only the red read, so a failed black read still opens the window
            ' with the red set alone.
            If (weHaveRedData) Then
                If (ObservedStar <> "") Then ObsWin.ObsWinForm.TitleLabel.Text = ObservedStar.Trim
                ObsWin.ObsWinForm.Left = ObsWin.ObsWinForm.ObsWinFormLeft

                ObsWin.SetObsSetAreas()
                ObsWin.ObsWinForm.DrawChart(False)
                ObsWin.ObsWinForm.SetTimeText()
            Else
                ' When the red read failed, the black set was never read, and the window is
                ' closed.
                ObsWin.StartWithDotsAndCrosses()
                ObsWin.ObsWinForm.Close()
            End If
            set_wait_cursor(False)
        Catch ex As Exception
            set_wait_cursor(False)
            MsgBox(d.ftb, vbCritical, "File type error")
        End Try
    End Sub


    ''' <summary>The flag word as binary digits, most significant first: 18 gives "10010", as FlagsPassFilter compares them.</summary>
    Private Function FlagsToBinary(ByVal Flags As Long) As String
        Return Convert.ToString(Flags, 2)
    End Function
End Module
