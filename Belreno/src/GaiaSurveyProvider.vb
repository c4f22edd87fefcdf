' Queries online Gaia archives for cone searches, per-source epoch photometry and Gaia Science
' Alerts data. It turns each response into result records or a LightCurveCsvModel built from
' comma-separated text. ADQL queries are posted to the shared ADQL form address, or sent to it as
' a GET query string, and each CSV reply is parsed by position after its header line is skipped.
' GetLightcurveForTarget ties the pieces together: it cross-matches the id through
' CrossMatchGaiaIds, then fetches DR2 or DR3 epoch photometry, and falls back to an alerts cone
' search when that yields no CSV text. The alerts path takes a CSRF token and session cookies from
' an index page request before its POST and the optional photometry download. The search and
' record objects report failures through Status and ErrorMsg, while GetGaiaLightcurve and
' GetGaiaAlertsLightcurve let their exceptions reach the caller.
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class GaiaSurveyProvider

    ''' <summary>
    ''' Same value as the -999 defaults for ra and dec; GetGaiaAlertsLightcurve skips the coordinate
    ''' search when either coordinate is -999.
    ''' </summary>
    Private Const UndefinedCoordinate As Integer = -999

    ' GAVO DaCHS ADQL query form (Gaia tables) and the Gaia Science Alerts pages.
    Public Shared AdqlFormAddress As String = "http://dc.zah.uni-heidelberg.de/__system__/adql/query/form"
    ''' <summary>
    ''' Base for the alerts index, update and photometry requests; being Public Shared, changing it
    ''' redirects every instance at once.
    ''' </summary>
    Public Shared AlertsAddress As String = "http://gsaweb.ast.cam.ac.uk/alerts"

    Public Sub New()
        ' ServicePointManager.SecurityProtocol is process-wide, so constructing any instance
        ' enables TLS 1.0, 1.1 and 1.2 for every later HttpWebRequest in the application, not only
        ' this class's.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
    End Sub

    ''' <summary>
    ''' Cone search in degrees, since ADQL DISTANCE returns degrees: the default radius 0.5 keeps
    ''' sources within half a degree of ra/dec. Records gets one GaiaSearchResult per parsed CSV
    ''' row, and LOAD_FAILED with ErrorMsg is set if the request or the parsing throws.
    ''' </summary>
    Public Function SearchStarsForRaDecRadius(ra As Double, dec As Double, Optional radius As Double = 0.5, Optional source As GaiaSource = GaiaSource.GaiaDR3) As AstroSurveySearchResult(Of GaiaSearchResult)
        Dim sres As New AstroSurveySearchResult(Of GaiaSearchResult)
        sres.RAcenter = ra
        sres.DECcenter = dec
        sres.Radius = radius

        ' Only DR2 and DR3 map to a table; for any other source the table name stays empty in the
        ' query.
        Dim gaiaTable As String = String.Empty
        Select Case source
            Case GaiaSource.GaiaDR2
                gaiaTable = "gaiadr2.gaia_source"
            Case GaiaSource.GaiaDR3
                gaiaTable = "gaiaedr3.gaia_source"
        End Select

        Dim url As String = AdqlFormAddress

        Dim respstr As String = ""
        Dim resp As WebResponse = Nothing
        Dim request As HttpWebRequest = Nothing

        request = WebRequest.Create(url)
        request.CookieContainer = New CookieContainer()
        request.Method = "POST"
        request.ContentType = "application/x-www-form-urlencoded"

        Dim sb As New StringBuilder
        sb.Append("query=")
        ' The column order here fixes the token indexes read below: 0 source_id, 1 designation, 2
        ' ra, 3 dec, 4 Gmag, 5 cntr, 6 ruwe, 7 dr2Id, 8 dr3Id, 9 dist.
        sb.Append(String.Format("SELECT source_id, designation, ra, dec, phot_g_mean_mag as Gmag, cntr, ruwe, dr3_neighbourhood.dr2_source_id AS dr2Id, dr3_neighbourhood.dr3_source_id AS dr3Id, DISTANCE(ra, dec, {0}, {1}) AS dist ", ra, dec))
        sb.Append(String.Format("FROM "))
        sb.Append(String.Format("{0} AS dr3_source ", gaiaTable))
        ' The left join keeps sources that have no neighbourhood row; their dr2Id and dr3Id come
        ' back null.
        sb.Append(String.Format("LEFT JOIN dr3_neighbourhood ON dr3_neighbourhood.dr3_source_id=dr3_source.source_id "))
        sb.Append(String.Format("WHERE DISTANCE(dr3_source.ra, dr3_source.dec, {0}, {1}) < {2}", ra, dec, radius))

        ' start to process the request
        Dim dataStringAsBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(sb.ToString())
        ' ContentLength must be set before GetRequestStream is called, and it counts UTF-8 bytes,
        ' not characters.
        request.ContentLength = dataStringAsBytes.Length
        Dim os As System.IO.Stream = request.GetRequestStream()
        os.Write(dataStringAsBytes, 0, dataStringAsBytes.Length)
        os.Close()

        ' Each stage runs only while Status is still INITIAL, so a failed download skips both the
        ' parsing and the final LOAD_SUCCESS.
        If sres.Status.Equals(SurveyRequestStatus.INITIAL) Then
            Try
                resp = request.GetResponse()
                Using s As System.IO.Stream = resp.GetResponseStream
                    Dim sr As New System.IO.StreamReader(s, System.Text.Encoding.UTF8)
                    respstr = sr.ReadToEnd
                End Using
            Catch ex As Exception
                sres.ErrorMsg = ex.Message
                sres.Status = SurveyRequestStatus.LOAD_FAILED
            Finally
                If Not resp Is Nothing Then
                    resp.Close()
                    resp = Nothing
                End If
            End Try
        End If

        If sres.Status.Equals(SurveyRequestStatus.INITIAL) Then
            Try
                Dim rbegin As Boolean = True
                ' The first line is the CSV header and is skipped; a trailing empty line yields a
                ' single token and falls under the length check.
                For Each sline In respstr.Split(vbLf)
                    If rbegin Then
                        rbegin = False
                    Else
                        Dim tokens = sline.Split(",")
                        If tokens.Length >= 4 Then
                            Dim r As New GaiaSearchResult
                            r.ID = tokens(0)
                            ' Quote characters and surrounding spaces are removed from the
                            ' designation before it becomes the title.
                            r.Title = tokens(1).Trim.Replace("""", String.Empty)
                            r.RA = Convert.ToDouble(tokens(2))
                            r.DEC = Convert.ToDouble(tokens(3))

                            ' Rounds G to two decimals through a formatted string: 15.4567 becomes
                            ' "15.46" and is parsed back as 15.46.
                            r.MedianMag = Convert.ToDouble(String.Format("{0:0.00}", Convert.ToDouble(tokens(4))))
                            ' PointsNum takes the cntr column at index 5; ruwe at index 6 and dist
                            ' at index 9 are not read.
                            r.PointsNum = Convert.ToInt32(tokens(5))

                            r.CrossMatching = New SurveyCrossMatching
                            ' The cross-match ids come from the joined neighbourhood columns at
                            ' indexes 7 and 8.
                            r.CrossMatching.GaiaDr2Id = tokens(7)
                            r.CrossMatching.GaiaDr3Id = tokens(8)

                            sres.Records.Add(r)
                        End If
                    End If
                Next

            Catch ex As Exception
                ' A parse error after some rows keeps the records already added but marks the
                ' whole result LOAD_FAILED.
                sres.ErrorMsg = ex.Message
                sres.Status = SurveyRequestStatus.LOAD_FAILED
            Finally
                If Not resp Is Nothing Then
                    resp.Close()
                    resp = Nothing
                End If
            End Try
        End If

        If sres.Status.Equals(SurveyRequestStatus.INITIAL) Then
            sres.Status = SurveyRequestStatus.LOAD_SUCCESS
        End If

        Return sres
    End Function

    ''' <summary>
    ''' Fetches a light curve for one Gaia id from the chosen source and wraps it in a record with a
    ''' status and an error message. GaiaIdConvertedToAlerts is ByRef: it is set only when the
    ''' Alerts path runs and the user accepts the prompt, and it keeps the caller's value otherwise.
    ''' </summary>
    Public Function GetLightcurveForTarget(gaiaId As String, Optional units As GaiaFluxUnits = GaiaFluxUnits.MAGNITUDES, Optional source As GaiaSource = GaiaSource.GaiaDR3, Optional ByRef GaiaIdConvertedToAlerts As String = "") As AstroSurveyRecord(Of LightCurveCsvModel)
        Dim sres As New AstroSurveyRecord(Of LightCurveCsvModel)
        sres.Status = SurveyRequestStatus.INITIAL

        If sres.Status.Equals(SurveyRequestStatus.INITIAL) Then
            Dim crossmatching As SurveyCrossMatching
            Try
                ' For DR2/DR3 this yields the paired ids and coordinates used below; for Alerts it
                ' yields only coordinates from the alerts table. A result of Nothing skips the
                ' download stage entirely.
                crossmatching = CrossMatchGaiaIds(gaiaId, source)

            Catch ex As Exception
                sres.ErrorMsg = ex.Message
                sres.Status = SurveyRequestStatus.LOAD_FAILED
                crossmatching = Nothing
            End Try

            Dim requestZeroMagOffset As Boolean = False
            If Not crossmatching Is Nothing Then
                Try
                    If GaiaSource.GaiaDR3.Equals(source) Then
                        ' Epoch photometry is requested with the id from the matching cross-match
                        ' column, not with the gaiaId passed in.
                        sres.LC = GetGaiaLightcurve(GaiaSource.GaiaDR3, crossmatching.GaiaDr3Id, units)
                    ElseIf GaiaSource.GaiaDR2.Equals(source) Then
                        sres.LC = GetGaiaLightcurve(GaiaSource.GaiaDR2, crossmatching.GaiaDr2Id, units)
                    End If

                    If GaiaSource.GaiaAlerts.Equals(source) Then
                        ' For the Alerts source gaiaId is an alert name, so the lookup is by name
                        ' with the photometry download on; this also arms the confirmation prompt
                        ' below.
                        sres.LC = GetGaiaAlertsLightcurve(-999, -999, gaiaId, 0.02, units, True)
                        requestZeroMagOffset = True

                    ElseIf String.IsNullOrEmpty(sres.LC.AsCsvString) Then
                        ' Fallback when epoch photometry gives no CSV text: an alerts cone search
                        ' at the cross-matched position with radius 0.01, without the prompt.
                        sres.LC = GetGaiaAlertsLightcurve(crossmatching.RA, crossmatching.DEC, "", 0.01, units, True)

                    End If

                Catch ex As Exception
                    sres.ErrorMsg = ex.Message
                    sres.Status = SurveyRequestStatus.LOAD_FAILED
                End Try

            End If

            If requestZeroMagOffset Then
                ' This block runs only for the Alerts source, so the DR3 test below never matches
                ' here and the label stays "Gaia DR2".
                Dim href As String = "Gaia DR2"
                If GaiaSource.GaiaDR3.Equals(source) Then href = "Gaia DR3"

                ' The modal dialog blocks the calling thread until the user answers; No returns
                ' early with LOAD_FAILED and no title set.
                Dim cvtResult = MsgBox("The light curve for this target consists of EDR3 photometry with an approximate zero-point correction applied. The zp correction (+0.02mag) was determined from the difference between EDR3 and DR2 photometry." & vbCrLf & "Source: " & href & ". Do you want to continue?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "Gaia Light Curve")
                If cvtResult = MsgBoxResult.No Then
                    sres.Status = SurveyRequestStatus.LOAD_FAILED
                    Return sres
                End If

                ' Hands the DR3 id stored in the alerts light curve's Extra back to the caller
                ' through the ByRef parameter.
                GaiaIdConvertedToAlerts = sres.LC.Extra(GaiaAlertId.KEY_GAIA_DR3_ID)

            End If

            Dim gaiaType As String = String.Empty
            Select Case source
                Case GaiaSource.GaiaDR2
                    gaiaType = "DR2"
                Case GaiaSource.GaiaDR3
                    gaiaType = "DR3"
                Case GaiaSource.GaiaAlerts
                    gaiaType = "Alerts"
            End Select

            ' The title uses the id as passed in, e.g. source DR3 with id 123 gives "Gaia DR3:
            ' 123".
            sres.LC.Title = String.Format("Gaia {0}: {1}", gaiaType, gaiaId)

            ' Success is recorded unless an earlier stage set LOAD_FAILED.
            If Not SurveyRequestStatus.LOAD_FAILED.Equals(sres.Status) Then
                sres.Status = SurveyRequestStatus.LOAD_SUCCESS
            End If
        End If

        Return sres
    End Function

    ''' <summary>
    ''' Converts a flux to a magnitude against the fixed reference 25.6884: flux 100 gives 25.6884 -
    ''' 2.5 × 2 = 20.6884. Flux 0 gives positive infinity and a negative flux gives NaN, as
    ''' Math.Log10 returns for those.
    ''' </summary>
    Private Function MagOffsetFromFlux(flux As Double) As Double
        Dim mref As Double = 25.6884
        Dim mOffset As Double = mref - 2.5 * Math.Log10(flux)

        Return mOffset
    End Function

    ''' <summary>
    ''' First-order magnitude error, 2.5/ln 10 ≈ 1.0857 times the relative flux error: flux 1000
    ''' with error 10 gives about 0.0109.
    ''' </summary>
    Private Function MagErrorFromFluxError(fluxError As Double, flux As Double) As Double
        Dim fluxMagErr As Double = 2.5 / Math.Log(10) * fluxError / flux

        Return fluxMagErr
    End Function

    ''' <summary>
    ''' Dispatches by source: DR2 and DR3 get ids and coordinates from the ADQL service, Alerts gets
    ''' only coordinates, and any other source gets Nothing.
    ''' </summary>
    Public Function CrossMatchGaiaIds(gaiaId As String, source As GaiaSource) As SurveyCrossMatching
        If GaiaSource.GaiaDR2.Equals(source) Or GaiaSource.GaiaDR3.Equals(source) Then
            Return CrossMatchDr2Dr3GaiaIds(gaiaId, source)
        ElseIf GaiaSource.GaiaAlerts.Equals(source) Then
            Return GetGaiaAlertsRaDec(gaiaId)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Looks up a numeric source id in the DR2 or DR3 table and returns its DR2 id, DR3 id, RA and
    ''' DEC from the first data row. It returns Nothing for a non-numeric id, for a row whose fields
    ''' fail the checks and for any exception, so callers cannot tell these cases apart.
    ''' </summary>
    Private Function CrossMatchDr2Dr3GaiaIds(gaiaId As String, source As GaiaSource) As SurveyCrossMatching
        Try

            Dim x As New SurveyCrossMatching

            ' Only all-digit ids pass, which keeps gaiaId a bare number when it is placed in the
            ' WHERE clause; "Gaia DR3 123" returns Nothing before any request is sent.
            Dim regexInt = New Regex("^\d+$")
            ' Digits and dots after an optional minus sign: a value with an exponent fails this,
            ' which makes the result Nothing.
            Dim regexFloat = New Regex("^-?[\d.]+$")
            If Not regexInt.IsMatch(gaiaId) Then
                Return Nothing
            End If

            Dim gaiatable1 As String = String.Empty
            ' Same table choice as the cone search; the match table joined below stays the same
            ' whatever the source.
            Select Case source
                Case GaiaSource.GaiaDR3
                    gaiatable1 = "gaiaedr3.gaia_source"
                Case GaiaSource.GaiaDR2
                    gaiatable1 = "gaiadr2.gaia_source"
            End Select

            Dim url As String = AdqlFormAddress
            Dim request As HttpWebRequest = WebRequest.Create(url)
            request.CookieContainer = New CookieContainer()
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"

            Dim sb As New StringBuilder
            sb.Append("query=")
            sb.Append(String.Format("SELECT dr3_cross.dr2_source_id AS dr2Id, dr3_cross.dr3_source_id AS dr3Id, gaia_src.ra AS dRa, gaia_src.dec AS dDec "))
            ' Because of the left join, a source without a match row still returns a row, but its
            ' id fields then fail the digit checks below.
            sb.Append(String.Format("FROM {0} AS gaia_src LEFT JOIN gaia_dr2.dr3_match AS dr3_cross ON dr3_cross.source_id = gaia_src.source_id WHERE gaia_src.source_id = {1}", gaiatable1, gaiaId))

            Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(sb.ToString)
            request.ContentLength = data.Length

            Dim os As System.IO.Stream = request.GetRequestStream()
            os.Write(data, 0, data.Length)
            os.Close()

            Dim respstr As String = ""
            Using response As WebResponse = request.GetResponse
                Using resStream As System.IO.Stream = response.GetResponseStream
                    Dim sr As New System.IO.StreamReader(resStream, System.Text.Encoding.UTF8)
                    respstr = sr.ReadToEnd

                    ' An empty reply, or one with only a header line, returns the object as
                    ' constructed, with nothing set here.
                    If Not String.Empty.Equals(respstr) And respstr IsNot Nothing Then
                        Dim xn = respstr.Split(vbLf)
                        If xn.Length > 1 Then
                            ' Index 1 is the first data row after the header; any further rows are
                            ' ignored.
                            Dim cols = xn(1).Split(",")
                            If cols.Length >= 4 Then
                                ' Both id columns must be all digits and both coordinates plain
                                ' decimals, e.g. "-12.5" passes but "1e-5" does not.
                                If regexInt.IsMatch(cols(0)) And regexInt.IsMatch(cols(1)) And regexFloat.IsMatch(cols(2)) And regexFloat.IsMatch(cols(3)) Then
                                    x.GaiaDr2Id = cols(0)
                                    x.GaiaDr3Id = cols(1)
                                    x.RA = Convert.ToDouble(cols(2))
                                    x.DEC = Convert.ToDouble(cols(3))
                                Else
                                    x = Nothing
                                End If
                            Else
                                x = Nothing
                            End If
                        End If
                    End If
                End Using
            End Using

            Return x

        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Resolves an alert name to coordinates by reading the alerts table without downloading
    ''' photometry. When RA or DEC is missing, the result is returned with neither set here; request
    ''' errors propagate to the caller.
    ''' </summary>
    Private Function GetGaiaAlertsRaDec(gaiaId As String) As SurveyCrossMatching
        Dim res As New SurveyCrossMatching
        Dim sr As LightCurveCsvModel = GetGaiaAlertsLightcurve(-999, -999, gaiaId, 0.02, GaiaFluxUnits.MAGNITUDES, False)

        If sr.Extra.ContainsKey(GaiaAlertId.KEY_GAIA_RA) And sr.Extra.ContainsKey(GaiaAlertId.KEY_GAIA_DEC) Then
            res.RA = Convert.ToDouble(sr.Extra(GaiaAlertId.KEY_GAIA_RA))
            res.DEC = Convert.ToDouble(sr.Extra(GaiaAlertId.KEY_GAIA_DEC))

        End If

        Return res
    End Function

    Private Function GetGaiaLightcurve(source As GaiaSource, gaiaId As String, Optional units As GaiaFluxUnits = GaiaFluxUnits.MAGNITUDES) As LightCurveCsvModel
        Dim lcModel As New LightCurveCsvModel
        Dim sb As New StringBuilder

        ' Added to the time column at index 3 of each row: 1700.5 becomes 2456898.0, written as
        ' "2456898.000000".
        Dim MJDref As Double = 2455197.5

        Dim gaiaTable As String = String.Empty
        Select Case source
            Case GaiaSource.GaiaDR2
                gaiaTable = "gaiadr2.epoch_photometry"
            Case GaiaSource.GaiaDR3
                gaiaTable = "gaiaedr3.epoch_photometry"
        End Select

        ' The table and the id go into a GET query string that asks for CSV output.
        Dim query As String = AdqlFormAddress & "?query=SELECT * FROM {0} WHERE source_id={1}&_DBNAME=gaia&Format=csv"
        Dim url As String = String.Format(query, gaiaTable, gaiaId)

        Dim firstEntry As Boolean = True

        Dim respstr As String = WebUtil.GetStringFromUrl(url, "GET")

        ' The header line is skipped; rows with fewer than eight fields, such as a trailing empty
        ' line, are ignored.
        For Each res In respstr.Split(vbLf)
            If firstEntry Then
                firstEntry = False

            Else
                Dim cols = res.Split(",")
                If cols.Length >= 8 Then
                    If sb Is Nothing Then sb = New StringBuilder()

                    ' Each output line has the form "time, value, error", the layout passed to
                    ' InitFromText.
                    sb.Append(String.Format("{0:0.000000}, ", Convert.ToDouble(cols(3)) + MJDref))
                    ' Flux mode copies columns 5 and 6 to one decimal; magnitude mode takes column
                    ' 4 and derives its error from columns 6 and 5.
                    If GaiaFluxUnits.FLUX.Equals(units) Then
                        sb.Append(String.Format("{0:0.0}, ", Convert.ToDouble(cols(5))))
                        sb.AppendLine(String.Format("{0:0.0}", Convert.ToDouble(cols(6))))
                    Else
                        sb.Append(String.Format("{0:0.000}, ", Convert.ToDouble(cols(4))))
                        ' The string fields are converted to Double implicitly for this call, so a
                        ' non-numeric field throws here.
                        sb.AppendLine(String.Format("{0:0.000}", Convert.ToDouble(MagErrorFromFluxError(cols(6), cols(5)))))
                    End If
                End If
            End If
        Next

        If sb IsNot Nothing Then
            lcModel.InitFromText(sb, False)
        End If

        ' The coordinate-system entry is set even when no rows were parsed.
        lcModel.Extra(BaseLightCurveModel.KEY_LC_RADECSYS) = BaseLightCurveModel.VALUE_LC_RADECSYS
        lcModel.Notes = "Retrived from Gaia via VizieR zeropoint +0mag"

        Return lcModel
    End Function

    ''' <summary>
    ''' Looks up Gaia Science Alerts by alert name, or else by an ra/dec cone, and reads the first
    ''' result's metadata into Extra. When downloadPhotometry is set, it also downloads that
    ''' result's CSV photometry into the curve. The requests must run in this order: index page for
    ''' the token and cookies, then the update POST, then the photometry GET with the same cookie
    ''' container. Network and parse errors are thrown to the caller.
    ''' </summary>
    Public Function GetGaiaAlertsLightcurve(Optional ra As Double = -999, Optional dec As Double = -999, Optional alertName As String = "", Optional radius As Double = 0.02, Optional units As GaiaFluxUnits = GaiaFluxUnits.MAGNITUDES, Optional downloadPhotometry As Boolean = False) As LightCurveCsvModel
        Dim lc As New LightCurveCsvModel()
        lc.Extra(LightCurveCsvModel.KEY_LC_RADECSYS) = LightCurveCsvModel.VALUE_LC_RADECSYS

        Dim url As String = AlertsAddress & "/alertsindex"
        Dim urln3 As String = String.Format(url)

        Dim request3 As HttpWebRequest
        ' This first request supplies the CSRF token and the session cookies that the later
        ' requests reuse.
        request3 = WebRequest.Create(url)

        request3.CookieContainer = New CookieContainer
        request3.Method = "GET"
        request3.KeepAlive = True
        request3.ContentType = "application/x-www-form-urlencoded"

        Dim paramn3 As String = String.Empty

        Dim respstr3 As String
        Using response As WebResponse = request3.GetResponse
            Using resStream As System.IO.Stream = response.GetResponseStream
                Dim sr As New System.IO.StreamReader(resStream, System.Text.Encoding.UTF8)
                respstr3 = sr.ReadToEnd

                ' The token sits in the page script; if it is not found, paramn3 stays empty and
                ' the POST carries an empty token value.
                Dim regCsrf As Regex = New Regex("var CSRF_TOKEN = `(.*)`;")
                Dim matchCsrf As Match = regCsrf.Match(respstr3)
                If matchCsrf.Success Then
                    paramn3 = matchCsrf.Groups(1).Value
                End If
            End Using
        End Using

        Dim updateRequest As HttpWebRequest
        updateRequest = WebRequest.Create(AlertsAddress & "/alertsupdate")
        ' Sharing request3's container sends the cookies set by the index page along with this
        ' POST.
        updateRequest.CookieContainer = request3.CookieContainer
        updateRequest.Method = "POST"
        updateRequest.KeepAlive = True
        updateRequest.ContentType = "application/x-www-form-urlencoded; charset=UTF-8"
        updateRequest.Referer = url
        updateRequest.ContentType = "application/json; charset=UTF-8"

        Dim sb As New StringBuilder()
        ' Fixed table paging options: ascending order, the first 25 rows and no search filter.
        Dim parameters As String = "order[0][dir]=asc&start=0&length=25&search[value]=&search[regex]=false&format=table&type="
        ' A name search wins over coordinates; with no name and either coordinate at -999, the
        ' body is empty.
        If Not String.IsNullOrEmpty(alertName) Then
            sb.Append(String.Format("source={0}&csrfToken={1}&{2}", alertName, paramn3, parameters))
        ElseIf Not ra = -999 And Not dec = -999 Then
            sb.Append(String.Format("ra={0}&dec={1}&radius={2}&csrfToken={3}&{4}", ra, dec, radius, paramn3, parameters))
        End If

        ' Converting the string into bytes
        Dim dataStringAsBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(sb.ToString())

        ' Adding byte array as content length
        updateRequest.ContentLength = dataStringAsBytes.Length

        ' Get request stream
        Dim os As System.IO.Stream = updateRequest.GetRequestStream()

        ' Writing bytes to the POST message body
        os.Write(dataStringAsBytes, 0, dataStringAsBytes.Length)

        ' Close the request stream
        os.Close()

        Dim input As String = String.Empty
        Dim out As String
        Using response As WebResponse = updateRequest.GetResponse()
            Using dataStream As System.IO.Stream = response.GetResponseStream
                input = New System.IO.StreamReader(dataStream).ReadToEnd()

                ' Find the index of the first occurrence of the substring
                Dim startIndex As Integer = input.IndexOf("<table>")

                ' When "<table>" is absent, IndexOf returns -1, no metadata is read and the curve
                ' keeps only its coordinate-system entry.
                If startIndex > 0 Then
                    ' Extract the substring starting from the startIndex
                    input = input.Substring(startIndex)

                    ' Cut off at the end of the table
                    out = input.Substring(0, input.IndexOf("</table>"))

                    ' td counts lines from the table start, and each field's meaning is fixed by
                    ' its position, so a change in the page layout shifts every value.
                    Dim td = 0
                    ' Split the result string into lines
                    Dim lines As String() = out.Split(New String() {LightCurveCsvModel.NEW_LINE}, StringSplitOptions.RemoveEmptyEntries)
                    For Each line As String In lines
                        Select Case td
                            Case 0
                                ' Position 0 holds the alert link: group 1 is the name inside the
                                ' link, stored with ALERT_PREFIX, and group 2 is the bold target
                                ' name.
                                Dim rg0 As Regex = New Regex("<td><a href=""alert\?name=(.*)\#lasttable""><b>(.*)<\/b><\/a><\/td>")
                                Dim rmt0 As Match = rg0.Match(line)
                                If rmt0.Success Then
                                    lc.Extra(GaiaAlertId.KEY_GAIA_NAME) = GaiaAlertId.ALERT_PREFIX & rmt0.Groups(1).Value
                                    lc.Extra(ObjectExtra.KEY_TARGETNAME) = rmt0.Groups(2).Value
                                End If
                            Case 1
                                ' Position 1 carries two numeric cells, read as RA then DEC and
                                ' kept as strings.
                                Dim rg1 As Regex = New Regex("<td>([\-\.\d]+)<\/td>\s*<td>([\-\.\d]+)<\/td>")
                                Dim rmt1 As Match = rg1.Match(line)
                                If rmt1.Success Then
                                    lc.Extra(GaiaAlertId.KEY_GAIA_RA) = rmt1.Groups(1).Value
                                    lc.Extra(GaiaAlertId.KEY_GAIA_DEC) = rmt1.Groups(2).Value
                                End If
                            Case 3
                                ' Positions 3 to 6 hold a number followed by markup, and the text
                                ' before the first "<" is parsed, e.g. "17.23</td>" gives 17.23; a
                                ' line with no "<" throws.
                                lc.Extra(GaiaAlertId.KEY_GAIA_MAG_PEAK) = Convert.ToDouble(line.Substring(0, line.IndexOf("<")))
                            Case 4
                                lc.Extra(GaiaAlertId.KEY_GAIA_MAG_LATEST) = Convert.ToDouble(line.Substring(0, line.IndexOf("<")))
                            Case 5
                                lc.Extra(GaiaAlertId.KEY_GAIA_MAG_LAST_CHECKED) = Convert.ToDouble(line.Substring(0, line.IndexOf("<")))
                            Case 6
                                lc.Extra(GaiaAlertId.KEY_GAIA_MAG_G) = Convert.ToDouble(line.Substring(0, line.IndexOf("<")))
                            Case 8
                                ' Positions 8 and 10 are kept as text; positions 2, 7, 9 and any
                                ' past 10 are ignored.
                                lc.Extra(GaiaAlertId.KEY_GAIA_ALERT_TYPE) = line.Substring(0, line.IndexOf("<"))
                            Case 10
                                lc.Extra(GaiaAlertId.KEY_GAIA_GOST_DATASET_KEY) = line.Substring(0, line.IndexOf("<"))
                        End Select

                        td = td + 1
                    Next

                End If
            End Using
        End Using

        ' Photometry is fetched only on request and only when the table supplied a dataset key.
        If downloadPhotometry And lc.Extra.ContainsKey(GaiaAlertId.KEY_GAIA_GOST_DATASET_KEY) Then
            If lc.Extra(GaiaAlertId.KEY_GAIA_GOST_DATASET_FORMAT).StartsWith(GaiaAlertId.VALUE_GOST_DATASET_FORMAT_CSV) Then
                ' Try to read CSV on demand
                Dim request As HttpWebRequest
                ' The file address is the dataset source URL plus the fixed CSV file name; the
                ' shared cookies and the Referer carry over the session from the index request.
                request = WebRequest.Create(lc.Extra(GaiaAlertId.KEY_GAIA_GOST_DATASET_SOURCE_URL) & "/" & GaiaAlertId.VALUE_GOST_PHOTOMETRY_FILE_CSV)
                request.CookieContainer = request3.CookieContainer
                request.Method = "GET"
                request.ContentType = "application/x-www-form-urlencoded"
                request.KeepAlive = True
                request.Referer = url

                Dim photCSV As String = String.Empty
                Using response As WebResponse = request.GetResponse
                    Using resStream As System.IO.Stream = response.GetResponseStream
                        photCSV = New System.IO.StreamReader(resStream, System.Text.Encoding.UTF8).ReadToEnd

                        Dim mjdToSkipList() As String = {"MJD_Obs", "MJD_Start"}

                        Dim photSb As StringBuilder = New StringBuilder()
                        ' The first two lines are skipped before data rows are read.
                        Dim skipFirstRowCounter As Integer = 2
                        For Each sline In photCSV.Split(vbLf)
                            If skipFirstRowCounter > 0 Then
                                skipFirstRowCounter = skipFirstRowCounter - 1

                            Else
                                Dim dataList = sline.Split(",")
                                If dataList.Length >= 3 Then
                                    If photSb Is Nothing Then photSb = New StringBuilder()

                                    Dim mjd As String = dataList(2)  ' this is photometry mjd!
                                    ' Rows whose third field is a column name, MJD_Obs or
                                    ' MJD_Start, are repeated headers and are dropped; each other
                                    ' row becomes "second field, third field, 0.000", with a
                                    ' constant zero error.
                                    If Not mjdToSkipList.Contains(mjd) Then
                                        photSb.Append(String.Format("{0:0.000000}, ", Convert.ToDouble(dataList(1))))
                                        photSb.Append(String.Format("{0:0.000000}, ", Convert.ToDouble(mjd)))
                                        photSb.AppendLine(String.Format("{0:0.000}", 0.0))
                                    End If
                                End If
                            End If
                        Next

                        If photSb IsNot Nothing Then
                            lc.InitFromText(photSb, False)
                        End If
                    End Using
                End Using

                ' Text is appended, so anything already in Notes is kept.
                lc.Notes = lc.Notes & " --- Pure EDR3 Photometry"
                ' units affects only this note; the photometry values above are written the same
                ' way in both modes.
                If GaiaFluxUnits.FLUX.Equals(units) Then
                    lc.Notes = lc.Notes & String.Format("{0}Mag 0 used to convert MJD -> BJD -- adjusted by the VizieR team", Environment.NewLine)
                End If
            End If
        End If

        Return lc
    End Function

End Class
