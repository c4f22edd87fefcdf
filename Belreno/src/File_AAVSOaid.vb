' Reads an AAVSO AID export into a new observation window. IsAAVSOaidFile recognises the format
' from its first non-blank line. OpenAAVSOaidFile creates the window and an empty observation set,
' then ImportData parses the delimited rows into that set's observation array and its JD and
' magnitude ranges. The set is added to the window before ImportData runs, so its Key can be
' stamped on each observation. If parsing fails, the set is removed and the window is closed
' again. Option Compare Text makes the string comparisons here case-insensitive.
Option Compare Text

Imports System.IO

Module File_AAVSOaid

    Public Function IsAAVSOaidFile(ByVal aFile As String) As Boolean
        Try
            If aFile = "" Then Return False

            Dim objReader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(aFile)
            Dim Line As String = objReader.ReadLine()
            ' Leading blank lines are skipped. For an empty file ReadLine gives Nothing, the
            ' Length call throws, and the catch returns False.
            While Line.Length = 0 AndAlso (Not objReader.EndOfStream)
                Line = objReader.ReadLine()
            End While
            ' The eleven characters from position 14 must read Uncertainty, compared without
            ' regard to case.
            Dim b As Boolean = (Mid(Line, 14, 11) = "Uncertainty")
            objReader.Close()
            Return b
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function ImportData(ByVal FilePath As String, _
                    ByVal ObsSetKey As String, _
                    ByRef ObservedStar As String, _
                    ByRef Observer As String, _
                    ByRef Obs() As ObsSet.Observation, _
                    ByRef MinJD As Double, _
                    ByRef MaxJD As Double, _
                    ByRef MinMag As Double, _
                    ByRef MaxMag As Double) As Boolean

        Try
            set_wait_cursor(True)

            Dim Delimiter As String = ""

            Dim objReader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(FilePath)
            Dim sLine As String = objReader.ReadLine.Trim
            ' The first line is the header, so a file holding only that line is rejected.
            If objReader.EndOfStream Then
                objReader.Close()
                Return False
            End If

            ' The separator is whichever character sits third in the trimmed header, and every row
            ' below is split on it.
            Delimiter = Mid(sLine, 3, 1)

            Dim curObs As Long = 0
            ReDim Obs(curObs)
            ' Both ranges start at ±9.99E+101; that same value marks an unknown error further
            ' down.
            MinJD = 9.99E+101
            MaxJD = -MinJD
            MinMag = MinJD
            MaxMag = -MinMag

            While (Not objReader.EndOfStream())
                sLine = objReader.ReadLine.Trim()
                Dim SubStrings As String() = sLine.Split(Delimiter)
                ' Field 17 holds the star name, and each row overwrites it, so the last row's
                ' value is returned. A row with fewer than 18 fields throws, and the catch logs
                ' the error and returns False.
                ObservedStar = SubStrings(17)

                If Not (IsNumeric(SubStrings(0))) Then
                    objReader.Close()
                    Return False
                End If
                Obs(curObs).jd = CDbl(SubStrings(0))

                ' A leading < marks an upper limit: FainterThan is set and the number after the
                ' sign is the magnitude, so <14.5 stores 14.5.
                If Left(SubStrings(1), 1) = "<" Then
                    Obs(curObs).FainterThan = True
                    If Not (IsNumeric(Mid(SubStrings(1), 2))) Then
                        objReader.Close()
                        Return False
                    End If
                    Obs(curObs).mag = CDbl(Mid(SubStrings(1), 2))
                Else
                    Obs(curObs).FainterThan = False
                    If Not (IsNumeric(SubStrings(1))) Then
                        objReader.Close()
                        Return False
                    End If
                    Obs(curObs).mag = CDbl(SubStrings(1))
                End If
                UpdateMinMaxValue(Obs(curObs).jd, MinJD, MaxJD)
                UpdateMinMaxValue(Obs(curObs).mag, MinMag, MaxMag)

                ' A non-numeric error, such as an empty field, is stored as the sentinel, which
                ' keeps error bars out of the magnitude range.
                If Not (IsNumeric(SubStrings(2))) Then
                    Obs(curObs).mag_error = 9.99E+101
                Else
                    Obs(curObs).mag_error = CDbl(SubStrings(2))
                End If
                If Not (Math.Abs(Obs(curObs).mag_error) = 9.99E+101) Then
                    ' A known error widens the range by its bar: magnitude 12.3 with error 0.1
                    ' offers both 12.2 and 12.4.
                    UpdateMinMaxValue(Obs(curObs).mag + Obs(curObs).mag_error, MinMag, MaxMag)
                    UpdateMinMaxValue(Obs(curObs).mag - Obs(curObs).mag_error, MinMag, MaxMag)
                End If

                Obs(curObs).Active = True
                ' Rows whose field 13 is T or Y are kept but start out inactive.
                If SubStrings(13) = "T" OrElse SubStrings(13) = "Y" Then Obs(curObs).Active = False
                Obs(curObs).Filter = SubStrings(4)

                Obs(curObs).ObsSetKey = ObsSetKey
                Obs(curObs).ObsCode = ""   'There is no observer code in an AID file
                curObs += 1
                ' The array always carries one spare slot for the next row.
                ReDim Preserve Obs(curObs)
            End While
            ' This drops the spare slot, so three rows end as Obs(0 To 2).
            ReDim Preserve Obs(curObs - 1)

            set_wait_cursor(False)

            objReader.Close()
            Return True

        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
            Return False

        End Try

    End Function
    Public Sub OpenAAVSOaidFile(ByVal DataFilePath As String)
        Try
            set_wait_cursor(True)
            Dim obsset1 As New ObsSet
            Dim Observer As String = "", ObservedStar As String = ""
            Dim Obs() As ObsSet.Observation = Nothing
            Dim MinJD As Double, MaxJD As Double, MinMag As Double, MaxMag As Double

            Dim ObsWin As ObsWindow = Belreno.CreateNewObsWin(True, True)

            ''AID files will have infinite time span, so define the CreationDate explicitly here
            ObsWin.CreationDateJD = GetJulianDateNow()

            ' The set joins the window first so that its Key exists before ImportData stamps it on
            ' the rows.
            ObsWin.ObsSetAdd(obsset1)

            If (ImportData(DataFilePath, obsset1.Key, ObservedStar, Observer, Obs, MinJD, MaxJD, MinMag, MaxMag)) Then

                obsset1.obs = Obs
                obsset1.MinJD = MinJD
                obsset1.MaxJD = MaxJD
                obsset1.SetCenterPoints()

                obsset1.StarName = ObservedStar
                If (ObservedStar <> "") Then ObsWin.ObsWinForm.TitleLabel.Text = ObservedStar.Trim
                ObsWin.ObsWinForm.Left = ObsWin.ObsWinForm.ObsWinFormLeft

                ObsWin.SetObsSetAreas()
                ObsWin.ObsWinForm.DrawChart(False)
                ObsWin.ObsWinForm.SetTimeText()
            Else
                set_wait_cursor(False)
                ' On failure the empty set is removed and the window is closed, so no blank chart
                ' is left open.
                ObsWin.ObsSetDelete(obsset1.Key)
                MsgBox(d.iqs, vbCritical, "File type error")
                ObsWin.StartWithDotsAndCrosses()
                ObsWin.ObsWinForm.Close()
            End If
            set_wait_cursor(False)
        Catch ex As Exception
            set_wait_cursor(False)
            MsgBox("This is not a proper AAVSO AID file", vbCritical, "File type error")
        End Try
    End Sub

End Module
