Option Compare Text

Imports System.Globalization
Imports System.IO

''' <summary>
''' ASAS-SN light-curve files chosen in the add-set dialog: the precomputed light curve of the
''' variable-star database and the Sky Patrol ("watcher") light curve, both CSV with a header row.
''' Columns are found by their header name; a magnitude ">m" is a fainter-than limit.
''' </summary>
Module File_ASASSN
    Private Const NoValue As Double = 9.99E+101
    Private Const ASASSNObsCode As String = "ASAS-SN"

    ''' <summary>
    ''' All observations of a precomputed light-curve file. False when the file has no time and
    ''' magnitude columns or no observation.
    ''' </summary>
    Public Function Open_File_Precomputed(FileLocation As String, ObsSetKey As String, ByRef ObservedStar As String, ByRef ObsColorString As String,
                                          ByRef Obs() As ObsSet.Observation, ByRef MinJD As Double, ByRef MaxJD As Double, ByRef MinMag As Double, ByRef MaxMag As Double) As Boolean
        Return ReadLightCurve(FileLocation, ObsSetKey, "", ObservedStar, ObsColorString, Obs, MinJD, MaxJD, MinMag, MaxMag)
    End Function

    ''' <summary>
    ''' The observations in band Band ("V" or "g") of a Sky Patrol light-curve file.
    ''' </summary>
    Public Function Open_File_Watcher(FileLocation As String, ObsSetKey As String, Band As String, ByRef ObservedStar As String, ByRef ObsColorString As String,
                                      ByRef Obs() As ObsSet.Observation, ByRef MinJD As Double, ByRef MaxJD As Double, ByRef MinMag As Double, ByRef MaxMag As Double) As Boolean
        Return ReadLightCurve(FileLocation, ObsSetKey, Band, ObservedStar, ObsColorString, Obs, MinJD, MaxJD, MinMag, MaxMag)
    End Function

    ''' <summary>
    ''' Reads the rows whose filter is Band (every row when Band is ""). A file without a filter
    ''' column is V band. The star is named after the file.
    ''' </summary>
    Private Function ReadLightCurve(FileLocation As String, ObsSetKey As String, Band As String, ByRef ObservedStar As String, ByRef ObsColorString As String,
                                    ByRef Obs() As ObsSet.Observation, ByRef MinJD As Double, ByRef MaxJD As Double, ByRef MinMag As Double, ByRef MaxMag As Double) As Boolean
        Try
            Dim Lines As String() = File.ReadAllLines(FileLocation)
            Dim JDCol As Integer = -1, MagCol As Integer = -1, ErrCol As Integer = -1, FilterCol As Integer = -1, CameraCol As Integer = -1
            Dim Rows As New List(Of ObsSet.Observation)
            MinJD = NoValue : MaxJD = -NoValue : MinMag = NoValue : MaxMag = -NoValue

            For Each Line As String In Lines
                If Line.Trim.Length = 0 OrElse Line.TrimStart.StartsWith("#") Then Continue For
                Dim Fields As String() = Line.Split(","c).Select(Function(f) f.Trim.Trim(""""c)).ToArray
                If JDCol < 0 Then
                    ' header row
                    For i As Integer = 0 To Fields.Length - 1
                        Select Case Fields(i).Replace(" ", "_")
                            Case "HJD", "JD", "BJD" : JDCol = i
                            Case "mag" : MagCol = i
                            Case "mag_err", "e_mag" : ErrCol = i
                            Case "filter", "band" : FilterCol = i
                            Case "camera" : CameraCol = i
                        End Select
                    Next
                    If JDCol < 0 OrElse MagCol < 0 Then Return False
                    Continue For
                End If
                If Fields.Length <= Math.Max(JDCol, MagCol) Then Continue For

                Dim o As New ObsSet.Observation
                o.Filter = If(FilterCol >= 0 AndAlso FilterCol < Fields.Length, Fields(FilterCol), "V")
                If Band.Length > 0 AndAlso o.Filter <> Band Then Continue For
                Dim MagText As String = Fields(MagCol)
                o.FainterThan = MagText.StartsWith(">")
                If Not Double.TryParse(Fields(JDCol), NumberStyles.Float, CultureInfo.InvariantCulture, o.jd) OrElse
                   Not Double.TryParse(MagText.TrimStart(">"c), NumberStyles.Float, CultureInfo.InvariantCulture, o.mag) Then Continue For
                ' 99.99 is the catalogue's "no error" value
                If ErrCol < 0 OrElse ErrCol >= Fields.Length OrElse Not Double.TryParse(Fields(ErrCol), NumberStyles.Float, CultureInfo.InvariantCulture, o.mag_error) OrElse o.mag_error >= 99 Then o.mag_error = NoValue
                o.ObsCode = If(CameraCol >= 0 AndAlso CameraCol < Fields.Length, ASASSNObsCode & " " & Fields(CameraCol), ASASSNObsCode)
                o.ObsSetKey = ObsSetKey
                o.Active = True
                Rows.Add(o)
                MinJD = Math.Min(MinJD, o.jd) : MaxJD = Math.Max(MaxJD, o.jd)
                MinMag = Math.Min(MinMag, o.mag) : MaxMag = Math.Max(MaxMag, o.mag)
            Next

            If Rows.Count = 0 Then Return False
            Obs = Rows.ToArray
            ObservedStar = Path.GetFileNameWithoutExtension(FileLocation)
            ObsColorString = Belreno.CM.GetColor(AAVSOFileMarkers.cfmFilter, Obs(0).Filter).Name
            Return True
        Catch ex As Exception
            LogException(ex, False)
            Return False
        End Try
    End Function
End Module
