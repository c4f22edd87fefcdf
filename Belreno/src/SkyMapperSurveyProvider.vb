''' <summary>
''' SkyMapper through its TAP service: synchronous ADQL queries answered as CSV.
''' </summary>
Public Class SkyMapperSurveyProvider

    Public Shared ServiceAddress As String = "https://api.skymapper.nci.org.au/public/tap"

    Public Property ParentObsWin As ObsWindow

    Private Shared Function QueryUrl(adql As String) As String
        Return ServiceAddress & "/sync?REQUEST=doQuery&LANG=ADQL&FORMAT=csv&QUERY=" & SurveyCsv.Q(adql)
    End Function

    ''' <summary>
    ''' Objects within radius degrees, nearest first.
    ''' </summary>
    Public Function SearchForLatestDataSinceDate(ra As Double, dec As Double, radius As Double) As AstroSurveySearchResult(Of SkyMapperSearchResult)
        Dim adql = String.Format(Globalization.CultureInfo.InvariantCulture,
            "SELECT object_id, raj2000, dej2000, g_psf, DISTANCE(POINT('ICRS', raj2000, dej2000), POINT('ICRS', {0}, {1})) AS dist FROM dr4.master WHERE 1 = CONTAINS(POINT('ICRS', raj2000, dej2000), CIRCLE('ICRS', {0}, {1}, {2})) ORDER BY dist", ra, dec, radius)
        Return SurveyCsv.Search(QueryUrl(adql), ra, dec, radius, Function(c) New SkyMapperSearchResult With {.ID = c(0), .Title = String.Format("SMSS {0} (g {1})", c(0), c(3))})
    End Function

    ''' <summary>
    ''' Rows "jd,mag,err,filter"; the MJD of the photometry table becomes JD.
    ''' </summary>
    Public Function GetLightCurveCSVByRecord(id As String, maxFlags As Integer) As AstroSurveyRecord(Of LightCurveCsvModel)
        Dim adql = String.Format("SELECT date, mag_psf, e_mag_psf, filter FROM dr4.photometry WHERE object_id = {0} AND flags <= {1} AND mag_psf IS NOT NULL", Long.Parse(id), maxFlags)
        Return SurveyCsv.LoadLightCurve(QueryUrl(adql), "SkyMapper " & id, "SkyMapper Southern Survey (Onken et al. 2024)", AddressOf MjdRowToJd)
    End Function

    Public Shared Function MjdRowToJd(cols As String()) As String
        Dim inv = Globalization.CultureInfo.InvariantCulture
        Return String.Format(inv, "{0:0.000000},{1},{2},{3}", Double.Parse(cols(0), inv) + 2400000.5, cols(1), cols(2), cols(3))
    End Function

End Class
