Imports System.IO

''' <summary>
''' The table of TESS sectors (number and dates), read from the cache folder or, when it is not
''' there yet, downloaded from the mission's orbit-times file and stored there.
''' </summary>
Public NotInheritable Class TessMetadata

    ''' <summary>Rows "Sector,Orbit,Start,End,..." with two orbits per sector.</summary>
    Public Shared OrbitTimesAddress As String = "https://tess.mit.edu/public/files/TESS_orbit_times.csv"

    Private Shared mSectors As Dictionary(Of Byte, TessSector)

    Public Shared ReadOnly Property NumberOfSectors As Integer
        Get
            Return If(Sectors.Count = 0, 0, Sectors.Keys.Max())
        End Get
    End Property

    Public Shared ReadOnly Property Sectors As Dictionary(Of Byte, TessSector)
        Get
            If mSectors Is Nothing Then
                Dim file As String = Path.Combine(TessTargets.CacheFolder, "orbit_times.csv")
                If Not IO.File.Exists(file) Then
                    Directory.CreateDirectory(TessTargets.CacheFolder)
                    IO.File.WriteAllText(file, WebUtil.GetStringFromUrl(OrbitTimesAddress, "GET"))
                End If
                mSectors = ParseOrbitTimes(IO.File.ReadAllText(file))
            End If
            Return mSectors
        End Get
    End Property

    ''' <summary>
    ''' Header skipped; a sector starts at its first orbit's start and ends at its last orbit's end
    ''' (dates kept as "yyyy-MM-dd").
    ''' </summary>
    Public Shared Function ParseOrbitTimes(csv As String) As Dictionary(Of Byte, TessSector)
        Dim res As New Dictionary(Of Byte, TessSector)
        For Each line In csv.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Skip(1)
            Dim cols = line.Split(","c)
            Dim sectorNum As Byte
            If cols.Length < 4 OrElse Not Byte.TryParse(cols(0).Trim, sectorNum) Then Continue For
            Dim startDate = Date.Parse(cols(2).Trim, Globalization.CultureInfo.InvariantCulture)
            Dim endDate = Date.Parse(cols(3).Trim, Globalization.CultureInfo.InvariantCulture)
            If Not res.ContainsKey(sectorNum) Then
                res(sectorNum) = New TessSector With {.Sector = sectorNum, .StartDate = startDate.ToString("yyyy-MM-dd")}
            End If
            res(sectorNum).EndDate = endDate.ToString("yyyy-MM-dd")
            res(sectorNum).DaysDuration = CInt(Math.Round((endDate.Date - Date.Parse(res(sectorNum).StartDate, Globalization.CultureInfo.InvariantCulture)).TotalDays))
        Next
        Return res
    End Function

End Class
