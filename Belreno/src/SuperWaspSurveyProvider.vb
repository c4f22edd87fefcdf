''' <summary>
''' SuperWASP public archive. Search: GET {ServiceAddress}/search?ra=&amp;dec=&amp;radius=&amp;format=csv
''' (degrees) answering "id,ra,dec,mean_mag,n_points"; light curve: GET {ServiceAddress}/csv/{id}
''' answering "hjd,mag,mag_err".
''' </summary>
Public Class SuperWaspSurveyProvider

    Public Shared ServiceAddress As String = "https://wasp.cerit-sc.cz"

    Public Property ParentObsWin As ObsWindow

    Public Function SearchAtCoordinates(ra As Double, dec As Double, radius As Double) As AstroSurveySearchResult(Of SuperWaspSearchResult)
        Dim url = String.Format("{0}/search?ra={1}&dec={2}&radius={3}&format=csv", ServiceAddress, SurveyCsv.Q(ra), SurveyCsv.Q(dec), SurveyCsv.Q(radius))
        Return SurveyCsv.Search(url, ra, dec, radius, Function(c) New SuperWaspSearchResult With {.ID = c(0), .Title = String.Format("{0} ({1} mag, {2} obs.)", c(0), c(3), c(4))})
    End Function

    ''' <summary>
    ''' camera 0 takes the observations of all cameras; another number only that camera's.
    ''' </summary>
    Public Function GetLightCurve(id As String, camera As Integer) As AstroSurveyRecord(Of LightCurveCsvModel)
        Dim url = String.Format("{0}/csv/{1}", ServiceAddress, Uri.EscapeDataString(id))
        If camera <> 0 Then url &= "?camera=" & camera
        Return SurveyCsv.LoadLightCurve(url, "SuperWASP " & id, "SuperWASP (Butters et al. 2010)", Function(c) String.Join(",", c.Take(3)))
    End Function

End Class
