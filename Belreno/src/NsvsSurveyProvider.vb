''' <summary>
''' NSVS at SkyDOT. Search: GET {ServiceAddress}/nsvs/cone_search.php?ra=&amp;dec=&amp;rad=&amp;format=csv
''' (degrees) answering "id,ra,dec,mean_mag,n_points"; light curve:
''' GET {ServiceAddress}/nsvs/star.php?num={id}&amp;format=csv answering "jd,mag,err,flag".
''' </summary>
Public Class NsvsSurveyProvider

    Public Shared ServiceAddress As String = "https://skydot.lanl.gov"

    Public Property ParentObsWin As ObsWindow

    Public Function SearchAtCoordinates(ra As Double, dec As Double, radius As Double) As AstroSurveySearchResult(Of NsvsSearchResult)
        Dim url = String.Format("{0}/nsvs/cone_search.php?ra={1}&dec={2}&rad={3}&format=csv", ServiceAddress, SurveyCsv.Q(ra), SurveyCsv.Q(dec), SurveyCsv.Q(radius))
        Return SurveyCsv.Search(url, ra, dec, radius, Function(c) New NsvsSearchResult With {.ID = c(0), .Title = String.Format("{0} ({1} mag, {2} obs.)", c(0), c(3), c(4))})
    End Function

    ''' <summary>
    ''' Observations whose flag shares a bit with flagMask are left out.
    ''' </summary>
    Public Function GetLightCurve(id As String, flagMask As Integer) As AstroSurveyRecord(Of LightCurveCsvModel)
        Dim url = String.Format("{0}/nsvs/star.php?num={1}&format=csv", ServiceAddress, SurveyCsv.Q(id))
        Return SurveyCsv.LoadLightCurve(url, "NSVS " & id, "NSVS (Wozniak et al. 2004)", Function(c) FilterByFlag(c, flagMask))
    End Function

    Public Shared Function FilterByFlag(cols As String(), flagMask As Integer) As String
        If (Integer.Parse(cols(3)) And flagMask) <> 0 Then Return Nothing
        Return String.Join(",", cols.Take(4))
    End Function

End Class
