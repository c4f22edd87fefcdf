' Stand-in for the online survey services (AAVSO, NSVS, SuperWASP, SkyMapper, ASAS-SN, ASAS-3, Gaia
' at GAVO, Kepler/K2 and TESS at MAST, the TESS mission pages, Pan-STARRS at GSSS, VizieR's Hipparcos
' catalogue), which can't be reached from here. "mono SurveyServer.exe PORT" answers on 127.0.0.1:PORT
' the requests SurveyRedirect sends as /<original host>/<path and query>, each in its service's
' format, computed from the made-up variable stars of stars.txt.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Module SurveyServer

    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private Const TessSectors As Integer = 6, TessStartJD As Double = 2458324.5   ' sector 1 begins 2018-07-25

    Private Class Star
        Public Name As String, Index As Integer, RA, Dec, Period, Amplitude, Epoch, Mean As Double
        Public Function Mag(jd As Double) As Double
            Return Mean + Amplitude / 2 * Math.Sin(2 * Math.PI * (jd - Epoch) / Period)
        End Function
        Public Function Id(first As Long, Optional stepSize As Long = 1) As Long
            Return first + Index * stepSize
        End Function
    End Class

    Private ReadOnly Stars As New List(Of Star)

    Sub Main(args As String())
        For Each line In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "stars.txt"))
            If line.StartsWith("#") OrElse line.Trim.Length = 0 Then Continue For
            Dim c = line.Split(","c).Select(Function(f) f.Trim).ToArray
            Stars.Add(New Star With {.Name = c(0), .Index = Stars.Count + 1, .RA = D(c(1)), .Dec = D(c(2)), .Period = D(c(3)), .Amplitude = D(c(4)), .Epoch = D(c(5)), .Mean = D(c(6))})
        Next
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Survey stand-in: " & Stars.Count & " stars, http://127.0.0.1:" & args(0) & "/")
        Do
            Serve(listener.GetContext())
        Loop
    End Sub

    Private Sub Serve(ctx As HttpListenerContext)
        Dim parts = ctx.Request.RawUrl.Split({"?"c}, 2)
        Dim pathText = Uri.UnescapeDataString(parts(0)), rawQuery = If(parts.Length > 1, parts(1), "")
        Dim body = New StreamReader(ctx.Request.InputStream).ReadToEnd()
        Dim slash = (pathText & "/").IndexOf("/"c, 1)
        Dim reply As Object = Nothing
        Try
            reply = Answer(pathText.Substring(1, slash - 1), pathText.Substring(slash), rawQuery, Form(rawQuery), Form(body))
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
        Dim data As Byte() = If(TypeOf reply Is String, Encoding.UTF8.GetBytes(CStr(reply)), If(reply, New Byte() {}))
        If reply Is Nothing Then ctx.Response.StatusCode = 404
        Console.WriteLine(ctx.Response.StatusCode & " " & ctx.Request.HttpMethod & " " & pathText & " (" & data.Length & " bytes)")
        ctx.Response.ContentLength64 = data.Length
        ctx.Response.OutputStream.Write(data, 0, data.Length)
        ctx.Response.Close()
    End Sub

    ' Query or form fields by name (any case); "+" and %xx decoded.
    Private Function Form(text As String) As Dictionary(Of String, String)
        Dim res As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each pair In text.Split("&"c)
            Dim kv = pair.Split({"="c}, 2)
            If kv.Length = 2 Then res(WebUtility.UrlDecode(kv(0))) = WebUtility.UrlDecode(kv(1))
        Next
        Return res
    End Function

    Private Function Answer(host As String, p As String, rawQuery As String, q As Dictionary(Of String, String), f As Dictionary(Of String, String)) As Object
        Select Case host
            Case "www.aavso.org"
                Return Aavso(q)
            Case "skydot.lanl.gov"   ' NSVS
                If p = "/nsvs/cone_search.php" Then Return Rows("id,ra,dec,mean_mag,n_points", Near(q("ra"), q("dec"), D(q("rad"))), Function(s) Join(s.Id(14700000), s.RA, s.Dec, s.Mean, 200))
                Return Curve("jd,mag,err,flag", FindId(q("num"), Function(s) s.Id(14700000)), 2451270, 2451640, 200, Function(s, t, m, e, i) Join(t, m, e, If(i Mod 23 = 0, 4, 0)))
            Case "wasp.cerit-sc.cz"   ' SuperWASP
                If p = "/search" Then Return Rows("id,ra,dec,mean_mag,n_points", Near(q("ra"), q("dec"), D(q("radius"))), Function(s) Join(WaspId(s), s.RA, s.Dec, s.Mean, 300))
                Return Curve("hjd,mag,mag_err", Stars.Find(Function(s) "/csv/" & WaspId(s) = p), 2453128, 2454600, 300, Function(s, t, m, e, i) Join(t, m, e))
            Case "api.skymapper.nci.org.au"
                Return SkyMapper(q("QUERY"))
            Case "asas-sn.osu.edu"
                If p = "/photometry/search.csv" Then Return Rows("id,name,ra,dec,mean_mag,n_points,distance,source", Near(q("ra"), q("dec"), D(q("radius"))),
                                                                  Function(s) Join(s.Id(661400000000), s.Name, s.RA, s.Dec, s.Mean, 300, Math.Round(Dist(s, D(q("ra")), D(q("dec"))), 5), "stand-in"))
                Return Curve("jd,mag,mag_err,filter", FindId(p.Substring(12).Replace(".csv", ""), Function(s) s.Id(661400000000)), 2456900, 2460000, 300,
                             Function(s, t, m, e, i) If(t < 2458400, Join(t, m, e, "V"), Join(t, m + 0.3, e, "g")))
            Case "www.astrouw.edu.pl"   ' ASAS-3: the query is "hhmmss+ddmm.m,asas3"
                Return Asas3(Uri.UnescapeDataString(rawQuery).Split(","c)(0))
            Case "dc.zah.uni-heidelberg.de"
                Return Gaia(If(f.ContainsKey("query"), f("query"), q("query")))
            Case "mast.stsci.edu"
                If p.StartsWith("/tesscut/") Then Return TessCut(D(q("ra")), D(q("dec")))
                Return Mast(f("request"))
            Case "archive.stsci.edu"
                If p.EndsWith("/data_search/search.php") Then Return KeplerSearch(p.StartsWith("/k2/"), q)
                If p.StartsWith("/missions/tess/") Then Return TessFiles(p)
                Return KeplerFits(p.Substring(p.LastIndexOf("/"c) + 1))
            Case "tess.mit.edu"
                If p.EndsWith("TESS_orbit_times.csv") Then Return OrbitTimes()
                Return TargetList(CInt(Regex.Match(p, "all_targets_S(\d+)_").Groups(1).Value))
            Case "gsss.stsci.edu"   ' Pan-STARRS; lines end in CRLF
                If p.EndsWith("/CatalogSearch.aspx") Then Return String.Concat(Near(q("ra"), q("dec"), D(q("SR"))).Select(Function(s) Join("PSO " & s.Name, s.Id(100000000000000000, 1000003), s.RA, s.Dec, 100) & vbCrLf))
                Return Curve("obsTime,filterID,psfFlux,psfFluxErr,psfQfPerfect", FindId(q("objid"), Function(s) s.Id(100000000000000000, 1000003)), 55200, 56600, 100,
                             Function(s, t, m, e, i) Join(t, i Mod 5 + 1, Flux(m + {0.3, 0, -0.2, -0.3, -0.4}(i Mod 5), 3631), Flux(m, 3631) * e / 1.0857, If(i Mod 11 = 0, 0.3, 0.95)), lineEnd:=vbCrLf, mjd:=True)
            Case "vizier.cds.unistra.fr"   ' Hipparcos main catalogue: the HD number of the nearest star
                Dim c = q("-c").Split(" "c)
                Return "#RESOURCE=stand-in" & vbLf & "#Column HD" & vbLf & String.Concat(Near(c(0), c(1), D(q("-c.rd"))).Take(1).Select(Function(s) s.Id(400000) & vbLf))
        End Select
        Return Nothing
    End Function

    Private Function D(text As String) As Double
        Return Double.Parse(text, Inv)
    End Function

    Private Function Join(ParamArray values() As Object) As String
        Return String.Join(",", values.Select(Function(v) Convert.ToString(v, Inv)))
    End Function

    Private Function Dist(s As Star, ra As Double, dec As Double) As Double
        Dim r = Math.PI / 180
        Return Math.Acos(Math.Min(1, Math.Sin(dec * r) * Math.Sin(s.Dec * r) + Math.Cos(dec * r) * Math.Cos(s.Dec * r) * Math.Cos((ra - s.RA) * r))) / r
    End Function

    ' Stars within radius degrees, nearest first.
    Private Function Near(ra As Double, dec As Double, radius As Double) As List(Of Star)
        Return Stars.Where(Function(s) Dist(s, ra, dec) <= radius).OrderBy(Function(s) Dist(s, ra, dec)).ToList
    End Function

    Private Function Near(ra As String, dec As String, radius As Double) As List(Of Star)
        Return Near(D(ra), D(dec), radius)
    End Function

    Private Function ByName(name As String) As Star
        Dim key = Function(n As String) Regex.Replace(n, "\s+", "").ToUpperInvariant
        Return Stars.Find(Function(s) key(s.Name) = key(name))
    End Function

    Private Function FindId(id As String, makeId As Func(Of Star, Long)) As Star
        Return Stars.Find(Function(s) makeId(s).ToString = id)
    End Function

    Private Function Rows(header As String, found As IEnumerable(Of Star), makeRow As Func(Of Star, String)) As String
        Return header & vbLf & String.Concat(found.Select(Function(s) makeRow(s) & vbLf))
    End Function

    ' The light curve of a star sampled n times between JD t0 and t1 (MJD when mjd is set): the times
    ' and errors are spread by fixed fractions, the magnitude is the star's sinusoid plus its error
    ' times a fixed fraction. Nothing when there is no star.
    Private Function Curve(header As String, s As Star, t0 As Double, t1 As Double, n As Integer, makeRow As Func(Of Star, Double, Double, Double, Integer, String),
                           Optional lineEnd As String = vbLf, Optional mjd As Boolean = False) As String
        If s Is Nothing Then Return Nothing
        Return header & lineEnd & String.Concat(Samples(s, t0, t1, n, If(mjd, 2400000.5, 0)).Select(Function(x) makeRow(s, x.Item1, x.Item2, x.Item3, x.Item4) & lineEnd))
    End Function

    Private Function Samples(s As Star, t0 As Double, t1 As Double, n As Integer, Optional offset As Double = 0) As IEnumerable(Of Tuple(Of Double, Double, Double, Integer))
        Dim frac = Function(x As Double) x - Math.Floor(x)
        Return Enumerable.Range(0, n).Select(Function(i)
                                                 Dim t = Math.Round(t0 + (t1 - t0) * (i + frac(i * 0.618034 + s.Index * 0.137)) / n, 5)
                                                 Dim e = Math.Round(0.01 + 0.02 * frac(i * 0.381966), 3)
                                                 Return Tuple.Create(t, Math.Round(s.Mag(t + offset) + e * (2 * frac(i * 0.754878) - 1), 3), e, i)
                                             End Function)
    End Function

    Private Function Flux(mag As Double, zeroPointFlux As Double) As Double
        Return zeroPointFlux * Math.Pow(10, -0.4 * mag)
    End Function

    Private Function Sexagesimal(value As Double, format As String) As String
        Dim a = Math.Abs(value)
        Return String.Format(Inv, format, Math.Floor(a), Math.Floor(a * 60) Mod 60, (a * 3600) Mod 60, If(value < 0, "-", "+"))
    End Function

    Private Function WaspId(s As Star) As String
        Return "1SWASP J" & Sexagesimal(s.RA / 15, "{0:00}{1:00}{2:00.00}") & Sexagesimal(s.Dec, "{3}{0:00}{1:00}{2:00.0}")
    End Function

    Private Function Aavso(q As Dictionary(Of String, String)) As String
        Dim del = q("delimiter"), s = ByName(q("ident"))
        Dim observers = {"XBLA,Ann Ovalle,ES,AAVSO", "XBLB,Bo Ruiz,US,AAVSO", "XBLC,Cy Nakamura,JP,VSOLJ"}
        Dim res As New StringBuilder(String.Join(del, "obsID", "JD", "mag", "uncert", "by", "band", "fainterThan", "obsName", "obsCountry", "obsAffil") & vbLf)
        If s Is Nothing Then Return res.ToString
        Dim fromJD = If(q.ContainsKey("fromjd"), D(q("fromjd")), 0), toJD = If(q.ContainsKey("tojd"), D(q("tojd")), 1.0E+100)
        For Each x In Samples(s, 2458000, 2460300, 400).Where(Function(y) y.Item1 >= fromJD AndAlso y.Item1 <= toJD)
            Dim o = observers(x.Item4 Mod 3).Split(","c)
            res.AppendLine(String.Join(del, New Object() {90000000 + x.Item4, x.Item1, x.Item2, x.Item3, o(0), If(x.Item4 Mod 3 = 0, "Vis.", "V"), 0, o(1), o(2), o(3)}.Select(Function(v) Convert.ToString(v, Inv))))
        Next
        Return res.ToString
    End Function

    Private Function SkyMapper(adql As String) As String
        Dim circle = Regex.Match(adql, "CIRCLE\('ICRS', ([-\d.E]+), ([-\d.E]+), ([-\d.E]+)\)")
        If circle.Success Then Return Rows("object_id,raj2000,dej2000,g_psf,dist", Near(circle.Groups(1).Value, circle.Groups(2).Value, D(circle.Groups(3).Value)),
                                           Function(s) Join(s.Id(500000000), s.RA, s.Dec, s.Mean + 0.3, Dist(s, D(circle.Groups(1).Value), D(circle.Groups(2).Value))))
        Return Curve("date,mag_psf,e_mag_psf,filter", FindId(Regex.Match(adql, "object_id = (\d+)").Groups(1).Value, Function(s) s.Id(500000000)), 56800, 58600, 120,
                     Function(s, t, m, e, i) Join(t, m + {1.2, 0.9, 0.3, 0, -0.2, -0.3}(i Mod 6), e, "uvgriz".Substring(i Mod 6, 1)), mjd:=True)
    End Function

    ' A photometry file of ASAS-3 for the id "hhmmss+ddmm.m": the star within 1' of that position,
    ' five apertures, HJD - 2450000.
    Private Function Asas3(id As String) As String
        Dim m = Regex.Match(id, "^(\d\d)(\d\d)(\d\d)([-+])(\d\d)(\d\d\.\d)$")
        If Not m.Success Then Return Nothing
        Dim g = Function(k As Integer) D(m.Groups(k).Value)
        Dim found = Near(15 * (g(1) + g(2) / 60 + g(3) / 3600), If(m.Groups(4).Value = "-", -1, 1) * (g(5) + g(6) / 60), 1 / 60.0)
        If found.Count = 0 Then Return Nothing
        Dim res As New StringBuilder("#desig= " & id & vbLf & "#dataset= 1" & vbLf & "#     HJD      MAG_0  MAG_1  MAG_2  MAG_3  MAG_4    MER_0 MER_1 MER_2 MER_3 MER_4 GRADE FRAME" & vbLf)
        For Each x In Samples(found(0), 2451870, 2455150, 250)
            res.AppendLine(String.Format(Inv, "{0,12:0.00000} {1:0.000} {2:0.000} {3:0.000} {4:0.000} {5:0.000}  {6:0.000} {6:0.000} {6:0.000} {6:0.000} {6:0.000} {7} {8}",
                                         x.Item1 - 2450000, x.Item2, x.Item2 + 0.01, x.Item2 + 0.02, x.Item2 - 0.01, x.Item2 + 0.03, x.Item3, "AABC".Substring(x.Item4 Mod 4, 1), 10000 + x.Item4))
        Next
        Return res.ToString
    End Function

    Private Function GaiaId(s As Star) As Long
        Return s.Id(2100000000000000000, 7919)
    End Function

    ' GAVO's ADQL form: a cone search, a DR2/DR3 cross-match of one source or its epoch photometry.
    Private Function Gaia(adql As String) As String
        Dim cone = Regex.Match(adql, "WHERE DISTANCE\([^,]+, [^,]+, ([-\d.E]+), ([-\d.E]+)\) < ([-\d.E]+)")
        If cone.Success Then Return Rows("source_id,designation,ra,dec,Gmag,cntr,ruwe,dr2Id,dr3Id,dist", Near(cone.Groups(1).Value, cone.Groups(2).Value, D(cone.Groups(3).Value)),
                                         Function(s) Join(GaiaId(s), """Gaia DR3 " & GaiaId(s) & """", s.RA, s.Dec, s.Mean - 0.2, 60, 1.02, GaiaId(s), GaiaId(s), Dist(s, D(cone.Groups(1).Value), D(cone.Groups(2).Value))))
        Dim s1 = FindId(Regex.Match(adql, "source_id ?= ?(\d+)").Groups(1).Value, AddressOf GaiaId)
        If adql.Contains("epoch_photometry") Then Return Curve("solution_id,source_id,band,time,mag,flux,flux_error,flux_over_error", s1, 2456900, 2457900, 60,
                                                                 Function(s, t, m, e, i) Join(1, GaiaId(s), "G", Math.Round(t - 2455197.5, 5), m - 0.2, Flux(m - 0.2, 1.9E+10), Flux(m - 0.2, 1.9E+10) * e / 1.0857, 1.0857 / e))
        If s1 Is Nothing Then Return Nothing
        Return "dr2Id,dr3Id,dRa,dDec" & vbLf & Join(GaiaId(s1), GaiaId(s1), s1.RA, s1.Dec) & vbLf
    End Function

    ' TESS: a star is observed in the sectors whose number and position (30-degree RA bands) have the
    ' same parity.
    Private Function InSector(ra As Double, sector As Integer) As Boolean
        Return (CInt(Math.Floor(ra / 30)) + sector) Mod 2 = 0
    End Function

    Private Function TicId(s As Star) As Long
        Return s.Id(200000000, 1001)
    End Function

    Private Function SectorStart(sector As Integer) As Double
        Return TessStartJD + 27.4 * (sector - 1)
    End Function

    Private Function OrbitTimes() As String
        Dim day = Function(jd As Double) New Date(2000, 1, 1, 12, 0, 0).AddDays(jd - 2451545).ToString("yyyy-MM-dd HH:mm:ss", Inv)
        Return "Sector,Orbit,Start of Orbit,End of Orbit" & vbLf & String.Concat(Enumerable.Range(1, 2 * TessSectors).Select(
            Function(o) Join((o + 1) \ 2, o + 8, day(SectorStart((o + 1) \ 2) + 13.7 * ((o + 1) Mod 2)), day(SectorStart((o + 1) \ 2) + 13.7 * ((o + 1) Mod 2) + 13.2)) & vbLf))
    End Function

    Private Function TargetList(sector As Integer) As String
        If sector < 1 OrElse sector > TessSectors Then Return Nothing
        Return "# TESS stand-in target list, sector " & sector & vbLf & "TICID,Camera,CCD,Tmag,RA,Dec" & vbLf &
            String.Concat(Stars.Where(Function(s) InSector(s.RA, sector)).Select(Function(s) Join(TicId(s), 1, 1, s.Mean - 0.5, s.RA, s.Dec) & vbLf))
    End Function

    Private Function TessCut(ra As Double, dec As Double) As String
        Return "{""results"":[" & String.Join(",", Enumerable.Range(1, TessSectors).Where(Function(n) InSector(ra, n)).Select(
            Function(n) String.Format("{{""sectorName"":""tess-s{0:0000}-1-1"",""sector"":""{0:0000}"",""camera"":""1"",""ccd"":""1""}}", n))) & "]}"
    End Function

    ' MAST's API: TIC cone search and observation count (5 heading lines, then CSV) and name lookup (JSON).
    Private Function Mast(request As String) As String
        Dim num = Function(name As String) Regex.Match(request, """" & name & """:""?([-\d.E]+)").Groups(1).Value
        Dim heading = "# stand-in" & vbLf & "# MAST" & vbLf & "# format csv" & vbLf & "#" & vbLf & "ID,ra,dec,pmRA,pmDEC,Tmag,objType" & vbLf
        Select Case Regex.Match(request, """service"":""([^""]+)""").Groups(1).Value
            Case "Mast.Catalogs.Tic.Cone"
                Return heading & String.Concat(Near(num("ra"), num("dec"), D(num("radius"))).Select(
                    Function(s) Join(TicId(s), s.RA, s.Dec, 0, 0, s.Mean - 0.5, "STAR") & New String(","c, 55) & "0.006" & vbLf))
            Case "Mast.Caom.Filtered.Position"
                Dim pos = Regex.Match(request, """position"":""([-\d.E]+), ([-\d.E]+), ([-\d.E]+)""").Groups
                Return heading & Near(pos(1).Value, pos(2).Value, D(pos(3).Value)).Sum(Function(s) Enumerable.Range(1, TessSectors).Count(Function(n) InSector(s.RA, n))) & vbLf
            Case "Mast.Name.Lookup"
                Dim name = Regex.Match(request, """input"":""([^""]*)""").Groups(1).Value
                Dim s = If(ByName(name), FindId(name.Replace("TIC", "").Trim, AddressOf TicId))
                If s Is Nothing Then Return "{""resolvedCoordinate"":[]}"
                Return String.Format(Inv, "{{""resolvedCoordinate"":[{{""canonicalName"":""{0}"",""ra"":{1},""decl"":{2}}}]}}", s.Name, s.RA, s.Dec)
        End Select
        Return Nothing
    End Function

    ' The folder of a TIC id in a sector (/missions/tess/tid/s0001/0000/0002/0000/1001) lists its light
    ' curves; a file in it is the FITS light curve.
    Private Function TessFiles(p As String) As Object
        Dim m = Regex.Match(p, "/s(\d{4})/(\d{4})/(\d{4})/(\d{4})/(\d{4})(/.+)?$")
        Dim sector = CInt(m.Groups(1).Value), s = FindId(CLng(m.Groups(2).Value & m.Groups(3).Value & m.Groups(4).Value & m.Groups(5).Value).ToString, AddressOf TicId)
        If s Is Nothing OrElse Not InSector(s.RA, sector) Then Return If(m.Groups(6).Success, Nothing, "<html><body></body></html>")
        Dim files = {"-0120-s_lc.fits", "-0120-fast-lc.fits"}.Select(Function(x) String.Format("tess2018{0:000}000000-s{1:0000}-{2:0000000000000000}{3}", 200 + sector, sector, TicId(s), x))
        If Not m.Groups(6).Success Then Return "<html><body>" & String.Concat(files.Select(Function(x) "<a href=""" & x & """>" & x & "</a>" & vbLf)) & "</body></html>"
        Dim fast = m.Groups(6).Value.EndsWith("fast-lc.fits")
        Return FitsFile({Card("TICID", TicId(s)), Card("SECTOR", sector), Card("OBJECT", "'TIC " & TicId(s) & "'")}, s, SectorStart(sector), If(fast, 2, 27), If(fast, 0.005, 0.02), Math.Pow(10, 0.4 * 20.44), 2457000)
    End Function

    Private Function KeplerId(s As Star, k2 As Boolean) As Long
        Return If(k2, s.Id(201000000, 1237), s.Id(9000000, 1237))
    End Function

    ' Kepler quarters 1-4 and K2 campaigns 1-2 of every star: dataset name and first day (JD).
    Private Function Datasets(s As Star, k2 As Boolean) As IEnumerable(Of Tuple(Of String, Integer, Double))
        Return Enumerable.Range(1, If(k2, 2, 4)).Select(Function(n) Tuple.Create(
            If(k2, String.Format("KTWO{0:000000000}-C{1:00}", KeplerId(s, True), n), String.Format("KPLR{0:000000000}-2009{1:000}120000", KeplerId(s, False), 40 + 90 * n)), n,
            If(k2, 2456800 + 80.0 * n, 2454953 + 90.0 * (n - 1))))
    End Function

    Private Function KeplerSearch(k2 As Boolean, q As Dictionary(Of String, String)) As String
        Dim found As List(Of Star)
        If q.ContainsKey("target") Then
            Dim s = If(ByName(q("target")), FindId(Regex.Replace(q("target"), "^(KIC|EPIC)\s*", ""), Function(x) KeplerId(x, k2)))
            found = If(s Is Nothing, New List(Of Star), New List(Of Star) From {s})
        Else
            found = Near(q("ra"), q("dec"), D(q("radius")) / 60)
        End If
        Dim day = Function(jd As Double) New Date(2000, 1, 1, 12, 0, 0).AddDays(jd - 2451545).ToString("yyyy-MM-dd HH:mm:ss", Inv)
        Return q("selectedColumnsCsv") & vbLf & "integer,string,integer,string,string,float,string,ra,dec" & vbLf & String.Concat(found.SelectMany(
            Function(s) Datasets(s, k2).Select(Function(x) Join(KeplerId(s, k2), x.Item1, x.Item2, day(x.Item3), day(x.Item3 + 85), s.Mean + 0.1, "19000000+4200000", s.RA, s.Dec) & vbLf)))
    End Function

    Private Function KeplerFits(file As String) As Byte()
        For Each s In Stars
            For Each k2 In {False, True}
                For Each x In Datasets(s, k2)
                    If Not file.StartsWith(x.Item1.ToLowerInvariant & "_") Then Continue For
                    Dim fast = file.EndsWith("_slc.fits")
                    Return FitsFile({Card("KEPLERID", KeplerId(s, k2)), Card(If(k2, "CAMPAIGN", "QUARTER"), x.Item2), Card("OBJECT", "'" & If(k2, "EPIC ", "KIC ") & KeplerId(s, k2) & "'")},
                                    s, x.Item3, If(fast, 5, 85), If(fast, 0.01, 0.1), 174000 * Math.Pow(10, 0.4 * 12), 2454833)
                Next
            Next
        Next
        Return Nothing
    End Function

    Private Function Card(key As String, value As Object) As String
        Return String.Format(Inv, "{0,-8}= {1,20} / ", key, value)
    End Function

    ' A light-curve FITS file as Kepler and TESS write them: primary header, then a table of 100-byte
    ' rows (TIME in days from refJD, SAP and PDCSAP flux, flux = zeroPointFlux * 10^(-0.4 mag)).
    Private Function FitsFile(primary As String(), s As Star, startJD As Double, days As Double, stepDays As Double, zeroPointFlux As Double, refJD As Integer) As Byte()
        Dim cols = {"TIME D", "TIMECORR E", "CADENCENO J", "SAP_FLUX E", "SAP_FLUX_ERR E", "SAP_BKG E", "SAP_BKG_ERR E", "PDCSAP_FLUX E", "PDCSAP_FLUX_ERR E", "QUALITY J",
                    "PSF_CENTR1 D", "PSF_CENTR1_ERR E", "PSF_CENTR2 D", "PSF_CENTR2_ERR E", "MOM_CENTR1 D", "MOM_CENTR1_ERR E", "MOM_CENTR2 D", "MOM_CENTR2_ERR E", "POS_CORR1 E", "POS_CORR2 E"}
        Dim n = CInt(days / stepDays)
        Dim out As New List(Of Byte)
        Dim header = Sub(cards As IEnumerable(Of String))
                         For Each c In cards.Concat({"END"})
                             out.AddRange(Encoding.ASCII.GetBytes(c.PadRight(80).Substring(0, 80)))
                         Next
                         While out.Count Mod 2880 <> 0
                             out.Add(32)
                         End While
                     End Sub
        header({Card("SIMPLE", "T"), Card("BITPIX", 8), Card("NAXIS", 0), Card("EXTEND", "T"), Card("INSTRUME", "'stand-in'")}.Concat(primary))
        header({Card("XTENSION", "'BINTABLE'"), Card("BITPIX", 8), Card("NAXIS", 2), Card("NAXIS1", 100), Card("NAXIS2", n), Card("PCOUNT", 0), Card("GCOUNT", 1), Card("TFIELDS", cols.Length)}.Concat(
               cols.SelectMany(Function(c, i) {Card("TTYPE" & (i + 1), "'" & c.Split(" "c)(0) & "'"), Card("TFORM" & (i + 1), "'" & c.Split(" "c)(1) & "'")})).Concat(
               {Card("BJDREFI", refJD), Card("BJDREFF", "0.00000000")}))
        For Each x In Samples(s, startJD, startJD + days, n)
            Dim fx = Flux(x.Item2, zeroPointFlux), fe = fx * x.Item3 / 1.0857
            Dim values As Object() = {x.Item1 - refJD, 0.0F, x.Item4, CSng(fx), CSng(fe), 0.0F, 0.0F, CSng(fx), CSng(fe), 0}
            For Each c In cols.Select(Function(cc, i) Tuple.Create(cc.Split(" "c)(1), If(i < values.Length, values(i), Nothing)))
                Dim b = If(c.Item1 = "D", BitConverter.GetBytes(CDbl(If(c.Item2, 0.0))), If(c.Item1 = "E", BitConverter.GetBytes(CSng(If(c.Item2, 0.0F))), BitConverter.GetBytes(CInt(If(c.Item2, 0)))))
                Array.Reverse(b)
                out.AddRange(b)
            Next
        Next
        While out.Count Mod 2880 <> 0
            out.Add(0)
        End While
        Return out.ToArray
    End Function

End Module
