''' <summary>
''' ASAS-SN Sky Patrol. Search: GET {ServiceAddress}/photometry/search.csv?ra=&amp;dec=&amp;radius=
''' (degrees) answering "id,name,ra,dec,mean_mag,n_points,distance,source"; light curve:
''' GET {ServiceAddress}/photometry/{id}.csv?quality= answering "jd,mag,mag_err,filter".
''' </summary>
Public Class AsasSnSurveyProvider

    Public Shared ServiceAddress As String = "https://asas-sn.osu.edu"

    Public Property ParentObsWin As ObsWindow

    Public Function Search(ra As Double, dec As Double, radius As Double) As AstroSurveySearchResult(Of AsasSnSearchResult)
        Dim url = String.Format("{0}/photometry/search.csv?ra={1}&dec={2}&radius={3}", ServiceAddress, SurveyCsv.Q(ra), SurveyCsv.Q(dec), SurveyCsv.Q(radius))
        Return SurveyCsv.Search(url, ra, dec, radius, AddressOf ToSearchResult)
    End Function

    Public Shared Function ToSearchResult(cols As String()) As AsasSnSearchResult
        Dim inv = Globalization.CultureInfo.InvariantCulture
        Return New AsasSnSearchResult With {.ID = cols(0), .Title = cols(1), .RA = Double.Parse(cols(2), inv), .DEC = Double.Parse(cols(3), inv),
            .MedianMag = Double.Parse(cols(4), inv), .PointsNum = Integer.Parse(cols(5)), .Distance = Double.Parse(cols(6), inv), .Source = cols(7)}
    End Function

    ''' <summary>
    ''' quality is the value-quality code the caller asks for (0 = values of any quality).
    ''' </summary>
    Public Function LoadLightCurve(id As String, quality As Short) As AstroSurveyRecord(Of LightCurveCsvModel)
        Dim url = String.Format("{0}/photometry/{1}.csv?quality={2}", ServiceAddress, SurveyCsv.Q(id), quality)
        Return SurveyCsv.LoadLightCurve(url, "ASAS-SN " & id, "ASAS-SN Sky Patrol (Shappee et al. 2014; Kochanek et al. 2017)", Function(c) String.Join(",", c.Take(4)))
    End Function

End Class
