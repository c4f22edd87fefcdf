Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports Belreno

' Survey searches and downloads against a made-up service on 127.0.0.1: one star at RR Lyr's
' position; a search elsewhere finds nothing. The light curves go on through the File_* reader.
<Collection("Main form")>
Public Class SurveyProviderTests

    Private Const StarRA As Double = 291.366, StarDec As Double = 42.784

    ' A small HTTP service on a free loopback port; reply gets (method, path and query, body),
    ' decoded as a server does ("+" is a space only in the query and body), and returns the
    ' reply bytes (Nothing = 404).
    Private NotInheritable Class LoopbackService
        Implements IDisposable
        Private ReadOnly Listener As New HttpListener
        Public ReadOnly Address As String
        Public ReadOnly Requests As New List(Of String)

        Public Sub New(reply As Func(Of String, String, String, Byte()))
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Address = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            Listener.Prefixes.Add(Address & "/")
            Listener.Start()
            Dim t As New Threading.Thread(Sub() Serve(reply)) With {.IsBackground = True}
            t.Start()
        End Sub

        Private Sub Serve(reply As Func(Of String, String, String, Byte()))
            Try
                Do
                    Dim ctx = Listener.GetContext()
                    Dim body = WebUtility.UrlDecode(New IO.StreamReader(ctx.Request.InputStream).ReadToEnd())
                    Dim raw = ctx.Request.RawUrl.Split({"?"c}, 2)
                    Dim pq = Uri.UnescapeDataString(raw(0)) & If(raw.Length > 1, "?" & WebUtility.UrlDecode(raw(1)), "")
                    SyncLock Requests
                        Requests.Add(ctx.Request.HttpMethod & " " & pq & " " & body)
                    End SyncLock
                    Dim data As Byte() = Nothing
                    Try
                        data = reply(ctx.Request.HttpMethod, pq, body)
                    Catch
                    End Try
                    If data Is Nothing Then
                        ctx.Response.StatusCode = 404
                        data = {}
                    End If
                    ctx.Response.ContentLength64 = data.Length
                    ctx.Response.OutputStream.Write(data, 0, data.Length)
                    ctx.Response.Close()
                Loop
            Catch
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Listener.Close()
        End Sub
    End Class

    Private Shared Function Text(s As String) As Byte()
        Return Encoding.UTF8.GetBytes(s.Replace("|", vbLf))
    End Function

    ' True when the two numbers after the given names (or the first two of a list) are the star's.
    Private Shared Function AtStar(raText As String, decText As String) As Boolean
        Dim inv = Globalization.CultureInfo.InvariantCulture
        Return Math.Abs(Double.Parse(raText, inv) - StarRA) < 0.01 AndAlso Math.Abs(Double.Parse(decText, inv) - StarDec) < 0.01
    End Function

    Private Shared Function QueryValue(pq As String, name As String) As String
        Return Regex.Match(pq, "[?&]" & name & "=([^&]*)").Groups(1).Value
    End Function

    ' The File_* readers are modules of the program (Friend): called as the survey forms call them.
    Private Shared Function CallReader(moduleName As String, method As String, args As Object()) As Object
        Dim m = GetType(ObsSet).Assembly.GetType("Belreno." & moduleName).GetMethod(method, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)
        Return m.Invoke(Nothing, args)
    End Function

    Private Shared Function NewSet() As ObsSet
        Return New ObsSet With {.Key = "k" & Guid.NewGuid.ToString("N")}
    End Function

    Private Shared Function PositionText(ra As Double, dec As Double, radius As Double) As String
        Return CStr(ra) & " " & CStr(dec) & " " & CStr(radius)
    End Function

    <Fact>
    Public Sub AsasSnSearchFindsTheStarAndItsBandsAreRead()
        Using svc As New LoopbackService(Function(m, pq, body)
                                             If pq.StartsWith("/photometry/search.csv") Then
                                                 Return Text("id,name,ra,dec,mean_mag,n_points,distance,source|" &
                                                     If(AtStar(QueryValue(pq, "ra"), QueryValue(pq, "dec")), "661427528902,RR Lyr,291.3659,42.7843,7.65,2,0.01,sky|", ""))
                                             End If
                                             If pq.StartsWith("/photometry/661427528902.csv") Then Return Text("jd,mag,mag_err,filter|2458000.5,7.61,0.02,V|2458001.5,7.95,0.03,g|")
                                             Return Nothing
                                         End Function)
            Dim saved = AsasSnSurveyProvider.ServiceAddress
            AsasSnSurveyProvider.ServiceAddress = svc.Address
            Try
                Dim found = New AsasSnSurveyProvider().Search(StarRA, StarDec, 1.0)
                Assert.Equal("661427528902", found.Records.Single.ID)
                Assert.Empty(New AsasSnSurveyProvider().Search(10.0, -20.0, 1.0).Records)

                Dim s = NewSet()
                Dim args As Object() = {s, StarRA, StarDec, 1.0, "291.366 42.784"}
                Assert.True(CBool(CallReader("File_ASASSNlcg", "GetASASSNLightCurve", args)))
                Assert.Equal("RR Lyr", args(4))
                Assert.Equal(2, s.obs.Length)
                Assert.Equal(2458001.5, s.obs(1).jd)
                Assert.Equal(7.95, s.obs(1).mag)
                Assert.Equal("g", s.obs(1).Filter)
                Assert.Contains(svc.Requests, Function(r) r.Contains("?quality=0"))
            Finally
                AsasSnSurveyProvider.ServiceAddress = saved
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub NsvsDownloadLeavesOutFlaggedObservations()
        Using svc As New LoopbackService(Function(m, pq, body)
                                             If pq.StartsWith("/nsvs/cone_search.php") AndAlso AtStar(QueryValue(pq, "ra"), QueryValue(pq, "dec")) Then
                                                 Return Text("id,ra,dec,mean_mag,n_points|14712345,291.3659,42.7843,7.7,3|")
                                             End If
                                             If pq.StartsWith("/nsvs/star.php?num=14712345") Then Return Text("jd,mag,err,flag|2451300.75,7.70,0.01,0|2451301.75,7.80,0.01,4|2451302.75,7.90,0.02,0|")
                                             Return Nothing
                                         End Function)
            Dim saved = NsvsSurveyProvider.ServiceAddress
            NsvsSurveyProvider.ServiceAddress = svc.Address
            Try
                Dim s = NewSet()
                Dim args As Object() = {s, PositionText(StarRA, StarDec, 0.5), True}
                Assert.True(CBool(CallReader("File_NSVS", "NSVS_DownloadData", args)))
                Assert.Equal("NSVS 14712345", args(1))
                Assert.Equal({2451300.75, 2451302.75}, s.obs.Select(Function(o) o.jd))
                Assert.Equal("[0]", s.obs(1).ObsCode)
                Assert.Contains(svc.Requests, Function(r) r.Contains("rad=" & (0.5 / 60).ToString(Globalization.CultureInfo.InvariantCulture)))
                Assert.Empty(New NsvsSurveyProvider().SearchAtCoordinates(10.0, -20.0, 0.01).Records)
            Finally
                NsvsSurveyProvider.ServiceAddress = saved
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SuperWaspDownloadAndNothingFoundElsewhere()
        Using svc As New LoopbackService(Function(m, pq, body)
                                             If pq.StartsWith("/search?") Then
                                                 Return Text("id,ra,dec,mean_mag,n_points|" & If(AtStar(QueryValue(pq, "ra"), QueryValue(pq, "dec")), "1SWASP J192527.88+424703.2,291.3662,42.7842,7.6,2|", "") &
                                                             If(QueryValue(pq, "ra").StartsWith("20"), "1SWASP J012000.00+100000.0,20.0,10.0,9.1,0|", ""))
                                             End If
                                             If pq = "/csv/1SWASP J192527.88+424703.2" Then Return Text("hjd,mag,mag_err|2454000.1,7.60,0.01|2454000.2,7.70,0.01|")
                                             If pq = "/csv/1SWASP J012000.00+100000.0" Then Return Text("hjd,mag,mag_err|")
                                             Return Nothing
                                         End Function)
            Dim saved = SuperWaspSurveyProvider.ServiceAddress
            SuperWaspSurveyProvider.ServiceAddress = svc.Address
            Try
                Dim s = NewSet()
                Dim args As Object() = {s, PositionText(StarRA, StarDec, 0.5)}
                Assert.True(CBool(CallReader("File_SuperWASP", "Wasp_DownloadData", args)))
                Assert.Equal("1SWASP J192527.88+424703.2", args(1))
                Assert.Equal({7.6, 7.7}, s.obs.Select(Function(o) o.mag))

                Dim nothingThere = NewSet()
                args = {nothingThere, PositionText(10.0, -20.0, 0.5)}
                Assert.False(CBool(CallReader("File_SuperWASP", "Wasp_DownloadData", args)))
                Assert.Null(nothingThere.obs)

                ' A star found whose light curve holds no rows is no download either.
                args = {NewSet(), PositionText(20.0, 10.0, 0.5)}
                Assert.False(CBool(CallReader("File_SuperWASP", "Wasp_DownloadData", args)))
            Finally
                SuperWaspSurveyProvider.ServiceAddress = saved
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SkyMapperRowsGoToTheirFilterSetsAsJulianDates()
        Using svc As New LoopbackService(Function(m, pq, body)
                                             If pq.Contains("FROM dr4.master") Then
                                                 Dim c = Regex.Match(pq, "CIRCLE\('ICRS', ([-\d.]+), ([-\d.]+)")
                                                 Return Text("object_id,raj2000,dej2000,g_psf,dist|" & If(AtStar(c.Groups(1).Value, c.Groups(2).Value), "500123456,291.3659,42.7843,7.9,0.0001|", ""))
                                             End If
                                             If pq.Contains("FROM dr4.photometry WHERE object_id = 500123456") Then Return Text("date,mag_psf,e_mag_psf,filter|57000.25,7.9,0.01,g|57000.5,7.5,0.02,r|57001.25,8.0,0.01,g|")
                                             Return Nothing
                                         End Function)
            Dim saved = SkyMapperSurveyProvider.ServiceAddress
            SkyMapperSurveyProvider.ServiceAddress = svc.Address
            Try
                Dim sets = Enumerable.Range(0, 6).Select(Function(i) NewSet()).ToArray()
                Dim args As Object() = {sets(0), sets(1), sets(2), sets(3), sets(4), sets(5), StarRA, StarDec, 3.0, ""}
                Assert.True(CBool(CallReader("File_SkyMapper", "SkyMapper_GetObservations", args)))
                Assert.Equal("SMSS 500123456 (g 7.9)", args(9))
                Dim g = sets(2), r = sets(3)
                Assert.Equal({2457000.75, 2457001.75}, g.obs.Select(Function(o) o.jd))
                Assert.Equal(7.5, r.obs.Single.mag)
                Assert.Empty(New SkyMapperSurveyProvider().SearchForLatestDataSinceDate(10.0, -20.0, 0.05).Records)
            Finally
                SkyMapperSurveyProvider.ServiceAddress = saved
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GaiaSearchCrossMatchAndEpochPhotometry()
        Const Id As String = "2125982599343482624"
        FileFormatTests.MainForm() ' the wait window is an MDI child of the main form
        Using svc As New LoopbackService(Function(m, pq, body)
                                             If m = "POST" AndAlso body.Contains("dr3_neighbourhood") Then
                                                 Dim c = Regex.Match(body, "DISTANCE\(ra, dec, ([-\d.]+), ([-\d.]+)\)")
                                                 Return Text("source_id,designation,ra,dec,Gmag,cntr,ruwe,dr2Id,dr3Id,dist|" &
                                                     If(AtStar(c.Groups(1).Value, c.Groups(2).Value), Id & ",Gaia DR3 " & Id & ",291.36596,42.78436,7.644,1,1.05," & Id & "," & Id & ",0.0001|", ""))
                                             End If
                                             If m = "POST" AndAlso body.Contains("source_id = " & Id) Then Return Text("dr2Id,dr3Id,dRa,dDec|" & Id & "," & Id & ",291.36596,42.78436|")
                                             If m = "GET" AndAlso pq.Contains("epoch_photometry WHERE source_id=" & Id) Then
                                                 Return Text("solution_id,source_id,band,time,mag,flux,flux_error,flux_over_error|1," & Id & ",G,1700.25,7.650,1000000.0,1000.0,1000.0|")
                                             End If
                                             Return Nothing
                                         End Function)
            Dim saved = GaiaSurveyProvider.AdqlFormAddress
            GaiaSurveyProvider.AdqlFormAddress = svc.Address & "/adql/form"
            Try
                Dim p As New GaiaSurveyProvider
                Dim found = p.SearchStarsForRaDecRadius(StarRA, StarDec, 0.01)
                Dim star = found.Records.Single
                Assert.Equal(Id, star.ID)
                Assert.Equal(291.36596, star.RA, 5)
                Assert.Equal(42.78436, star.DEC, 5)
                Assert.Equal(7.64, star.MedianMag, 5)
                Assert.Empty(p.SearchStarsForRaDecRadius(10.0, -20.0, 0.01).Records)

                Dim lc = p.GetLightcurveForTarget(star.ID)
                Assert.Equal(SurveyRequestStatus.LOAD_SUCCESS, lc.Status)
                Assert.Equal("2456897.750000,7.650,0.001" & vbLf, lc.LC.AsCsvString)

                Dim s = NewSet()
                CallReader("File_Gaia", "GaiaInitializeModuleVariables", {New ObsWindow})
                Dim args As Object() = {s, PositionText(StarRA, StarDec, 0.6), GaiaFluxUnits.MAGNITUDES, GaiaSource.GaiaDR3, ""}
                Assert.True(CBool(CallReader("File_Gaia", "GetGaiaObservations", args)))
                Assert.Equal(7.65, s.obs.Single.mag)
            Finally
                GaiaSurveyProvider.AdqlFormAddress = saved
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub KeplerSearchGroupsDatasetsAndTheirFitsFilesAreJoined()
        Dim fits = KeplerFits()
        Using svc As New LoopbackService(Function(m, pq, body)
                                             If pq.StartsWith("/kepler/data_search/search.php") Then
                                                 Return Text("Kepler ID,Dataset Name,Quarter,Start,End,Kp,2MASS,RA,Dec|integer,string,integer,string,string,float,string,ra,dec|" &
                                                     If(AtStar(QueryValue(pq, "ra"), QueryValue(pq, "dec")),
                                                        "7198959,KPLR007198959-2009131105131,1,2009-05-13,2009-06-15,7.862,19252790+4247039,291.366,42.784|" &
                                                        "7198959,KPLR007198959-2009166043257,2,2009-06-20,2009-09-16,7.862,19252790+4247039,291.366,42.784|", ""))
                                             End If
                                             If pq.StartsWith("/pub/kepler/lightcurves/0071/007198959/kplr007198959-") AndAlso pq.EndsWith("_llc.fits") Then Return fits
                                             Return Nothing
                                         End Function)
            Dim saved = KeplerSurveyProvider.ArchiveAddress
            KeplerSurveyProvider.ArchiveAddress = svc.Address
            Try
                Dim p As New KeplerSurveyProvider
                Dim target = p.SearchByCoordinates("291.366", "42.784", 0.01, KeplerMission.KEPLER).Records.Single
                Assert.Equal("KIC 7198959", target.Title)
                Assert.Equal({CByte(1), CByte(2)}, target.Datasets.Select(Function(d) d.Quarter))
                Assert.Empty(p.SearchByCoordinates("10.0", "-20.0", 0.01, KeplerMission.KEPLER).Records)

                Dim lc = p.SearchByDatasets(target.Datasets.Select(Function(d) d.DatasetKey).ToArray, New KeplerSearchOptions)
                Assert.Equal(SurveyRequestStatus.LOAD_SUCCESS, lc.Status)
                Assert.Equal("2454933.500000,12.00000,0.01086" & vbLf & "2454933.500000,12.00000,0.01086" & vbLf, lc.LC.AsCsvString)
            Finally
                KeplerSurveyProvider.ArchiveAddress = saved
            End Try
        End Using
    End Sub

    ' A one-row Kepler light-curve FITS file, made with the FITS helpers of SurveyParsingTests.
    Private Shared Function KeplerFits() As Byte()
        Dim helpers = GetType(SurveyParsingTests)
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Static
        Dim fits As New List(Of Byte)
        helpers.GetMethod("AddHeader", flags).Invoke(Nothing, {fits, New String() {"SIMPLE  =                    T", "NAXIS   =                    0"}})
        helpers.GetMethod("AddHeader", flags).Invoke(Nothing, {fits, New String() {"XTENSION= 'BINTABLE'", "NAXIS1  =                   16", "NAXIS2  =                    1", "TFIELDS =                    3",
                         "TTYPE1  = 'TIME    '", "TFORM1  = 'D       '", "TTYPE2  = 'PDCSAP_FLUX'", "TFORM2  = 'E       '",
                         "TTYPE3  = 'PDCSAP_FLUX_ERR'", "TFORM3  = 'E       '", "BJDREFI =              2454833 / integer part", "BJDREFF =   0.00000000"}})
        helpers.GetMethod("AddRow", flags).Invoke(Nothing, {fits, 100.5, 174000.0F, 1740.0F})
        Return fits.ToArray()
    End Function

    <Fact>
    Public Sub TessConeSearchGivesTheTicStar()
        Using svc As New LoopbackService(Function(m, pq, body)
                                             If m = "POST" AndAlso pq = "/api/v0/invoke" AndAlso body.Contains("Mast.Catalogs.Tic.Cone") Then
                                                 Dim c = Regex.Match(body, """ra"":([-\d.]+),""dec"":([-\d.]+)")
                                                 Dim row = Enumerable.Repeat("", 62).ToArray()
                                                 row(0) = "159717514" : row(1) = "291.365878" : row(2) = "42.784357" : row(5) = "7.1233" : row(6) = "STAR"
                                                 row(9) = "95497" : row(61) = "0.0061"
                                                 Return Text("a|b|c|d|e|" & If(AtStar(c.Groups(1).Value, c.Groups(2).Value), String.Join(",", row) & "|", ""))
                                             End If
                                             If pq.StartsWith("/tesscut/api/v0.1/sector?") Then Return Text("{""results"":[]}")
                                             Return Nothing
                                         End Function)
            Dim saved = TessCutResolver.MastAddress
            TessCutResolver.MastAddress = svc.Address
            Try
                Dim found = New TessSurveyProvider().Search(StarRA, StarDec, 0.5)
                Dim star = found.Records.Single
                Assert.Equal("TIC 159717514", star.Title)
                Assert.Equal(291.365878, star.RA, 6)
                Assert.Equal(7.123, star.MedianMag, 6)
                Assert.Equal("95497", star.CrossMatching.HipparcosId)
                Assert.Contains(svc.Requests, Function(r) r.Contains("radius=" & (0.5 / 60).ToString(Globalization.CultureInfo.InvariantCulture) & "d"))
                Assert.Empty(New TessSurveyProvider().Search(10.0, -20.0, 0.5).Records)
            Finally
                TessCutResolver.MastAddress = saved
            End Try
        End Using
    End Sub

End Class

' Downloads through the program's survey providers and readers from the survey stand-in
' (stubs/SurveyServer: made-up stars, e.g. BLR Vapor at 10.5 +30, BLR Nullius at 83.75 -5.25),
' which answers in place of the services' addresses. .ci/run starts it and names it in
' BELRENO_SURVEY_SERVER; without that the tests start it in this process.
<Collection("Main form")>
Public Class SurveyStandInTests

    Private Shared ReadOnly Redirected As Boolean = Redirect()

    Private Shared Function Redirect() As Boolean
        Dim address = Environment.GetEnvironmentVariable("BELRENO_SURVEY_SERVER")
        If String.IsNullOrEmpty(address) Then
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port.ToString
            probe.Stop()
            Dim t As New Threading.Thread(Sub() SurveyServer.SurveyServer.Main({port})) With {.IsBackground = True}
            t.Start()
            address = "http://127.0.0.1:" & port
            Threading.Thread.Sleep(500)
        End If
        WebRequest.RegisterPrefix("http://", New SurveyServer.SurveyRedirect(address))
        WebRequest.RegisterPrefix("https://", New SurveyServer.SurveyRedirect(address))
        Return True
    End Function

    <Fact>
    Public Sub Asas3PositionGivesTheStarsFileWithItsFiveApertures()
        Assert.True(Redirected)
        Dim id As Object() = {"83.75 -5.25", ""}
        Assert.True(CBool(FileFormatTests.Run("File_ASAS_3", "ConifigSearchStringForASAS", id)))
        Dim file As Object() = {id(1), ""}
        Assert.True(CBool(FileFormatTests.Run("File_ASAS_3", "GetASASFile", file)))
        Dim main = FileFormatTests.MainForm()
        FileFormatTests.Run(main, "OpenLayoutFile", file(1), CShort(13))
        Dim s = main.ObsWins.Last.ObsSets.Single
        Assert.Equal(5 * 250, s.obs.Length)
        Assert.Equal({"MAG_0", "MAG_1", "MAG_2", "MAG_3", "MAG_4"}, s.obs.Select(Function(o) o.Filter).Distinct())
        Assert.True(s.obs.All(Function(o) o.jd > 2451870 AndAlso o.jd < 2455150))
        Assert.False(CBool(FileFormatTests.Run("File_ASAS_3", "GetASASFile", "000000+0000.0", "")))
    End Sub

    <Fact>
    Public Sub Asas3IdCarriesSecondsAndArcminutesRoundedUpToSixty()
        Dim id As Object() = {"5 34 59.6 -5 59 59.99", ""}
        Assert.True(CBool(FileFormatTests.Run("File_ASAS_3", "ConifigSearchStringForASAS", id)))
        Assert.Equal("053500-0600.0", id(1))
    End Sub

    <Fact>
    Public Sub PanStarrsBandsBecomeSetsOfMagnitudes()
        Assert.True(Redirected)
        Dim win As ObsWindow = FileFormatTests.MainForm().CreateNewObsWin(False, True)
        Dim sets = Enumerable.Range(0, 5).Select(Function(i) New ObsSet With {.Key = If(i < 2, "k" & Guid.NewGuid.ToString("N"), "")}).ToArray
        FileFormatTests.Run("File_PanSTARRS", "Folder_InitializeEnvironment", win)
        Assert.True(CBool(FileFormatTests.Run("File_PanSTARRS", "import", sets(0), sets(1), sets(2), sets(3), sets(4), 83.75, -5.25, 1.0, 50.0)))
        Dim g = sets(0)
        Assert.Equal(20, g.obs.Length)
        Assert.True(g.obs.All(Function(o) Math.Abs(o.mag - 11.1) < 0.35 AndAlso o.Filter = "g"))
        Assert.Equal(2, g.obs.Count(Function(o) Not o.Active))
        Assert.Null(sets(2).obs)
    End Sub

    <Fact>
    Public Sub GaiaDownloadFindsAStarSouthOfTheEquator()
        Assert.True(Redirected)
        FileFormatTests.MainForm() ' the wait window is an MDI child of the main form
        FileFormatTests.Run("File_Gaia", "GaiaInitializeModuleVariables", New ObsWindow)
        Dim s As New ObsSet With {.Key = "k" & Guid.NewGuid.ToString("N")}
        Assert.True(CBool(FileFormatTests.Run("File_Gaia", "GetGaiaObservations", s, "230 -60 0.6", GaiaFluxUnits.MAGNITUDES, GaiaSource.GaiaDR3, "")))
        Assert.True(s.obs.Skip(1).All(Function(o) Math.Abs(o.mag - 12.5) < 0.4))
    End Sub

    <Fact>
    Public Sub TessSectorLightCurveIsReadFromItsFolderListingAndFitsFile()
        Dim p As New TessSurveyProvider
        Assert.True(Redirected)
        Dim lc = p.GetLightCurve("TIC 200001001", {CByte(1)})
        Assert.Equal(SurveyRequestStatus.LOAD_SUCCESS, lc.Status)
        Dim rows = SurveyCsv.ReadRows(lc.LC.AsCsvString, 0)
        Assert.Equal(1350, rows.Count)
        Assert.True(rows.All(Function(r) Double.Parse(r(0), Globalization.CultureInfo.InvariantCulture) >= 2458324.5 AndAlso Math.Abs(Double.Parse(r(1), Globalization.CultureInfo.InvariantCulture) - 11.4) < 0.45))
        Assert.Equal(SurveyRequestStatus.LOAD_FAILED, p.GetLightCurve("TIC 200001001", {CByte(2)}).Status)
    End Sub

    <Fact>
    Public Sub KeplerNameSearchKeepsTheAskedQuarters()
        Dim p As New KeplerSurveyProvider
        Assert.True(Redirected)
        Dim found = p.SearchByTargetName("BLR Ficta", {CByte(1), CByte(3)}, KeplerMission.KEPLER, New KeplerSearchOptions).Records.Single
        Assert.Equal("KIC 9002474", found.Title)
        Assert.Equal({CByte(1), CByte(3)}, found.Datasets.Select(Function(x) x.Quarter))
        Assert.Empty(p.SearchByTargetName("BLR Nowhere", Nothing, KeplerMission.K2EPIC, New KeplerSearchOptions).Records)
    End Sub

    ' A second search while the data-set selector of the first is still open fills it with the new
    ' target's data sets.
    <Fact>
    Public Sub KeplerSelectorStillOpenShowsTheNextTarget()
        Assert.True(Redirected)
        Dim win As ObsWindow = FileFormatTests.MainForm().CreateNewObsWin(False, True)
        FileFormatTests.Run("File_Kepler1", "Kepler1_Load", win)
        FileFormatTests.Run("File_Kepler1", "Kepler1_Search", "KIC 9001237;1", False)
        FileFormatTests.Run("File_Kepler1", "Kepler1_Search", "KIC 9002474;1", False)
        Dim selector = win.ObsWinForm.KeplerDataSelector
        Assert.EndsWith("KIC 9002474", selector.Text)
        Assert.All(CType(selector.Controls.Find("Datasets_LV", True).Single, Windows.Forms.ListView).Items.Cast(Of Windows.Forms.ListViewItem),
                   Sub(i) Assert.StartsWith("KPLR009002474", i.Text))
        selector.Close()
    End Sub

    <Fact>
    Public Sub HipparcosPositionFindsTheNearestCatalogueStar()
        Assert.True(Redirected)
        Dim args As Object() = {10.51, 30.0, 0.05, ""}
        Assert.True(CBool(FileFormatTests.Run("Base", "FindHipparcosHDNumber", args)))
        Assert.Equal("400006", args(3))
        Assert.False(CBool(FileFormatTests.Run("Base", "FindHipparcosHDNumber", 100.0, 30.0, 0.05, "")))
    End Sub

End Class
