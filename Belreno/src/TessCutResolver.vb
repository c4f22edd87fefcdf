Imports System.Net
Imports Newtonsoft.Json.Linq

''' <summary>
''' Sector coverage of a sky position (MAST TESSCut) and name resolution (MAST name lookup).
''' </summary>
Public NotInheritable Class TessCutResolver

    Public Shared MastAddress As String = "https://mast.stsci.edu"

    ''' <summary>
    ''' Sectors whose cameras saw the position; each is taken from the sector table, so its dates
    ''' are known. Reply: {"results":[{"sectorName":..,"sector":"0001","camera":..,"ccd":..}]}.
    ''' </summary>
    Public Shared Function GetTessSectors(ra As Double, dec As Double, radiusDeg As Double) As TessSector()
        Dim url As String = String.Format(Globalization.CultureInfo.InvariantCulture, "{0}/tesscut/api/v0.1/sector?ra={1}&dec={2}&radius={3}d", MastAddress, ra, dec, radiusDeg)
        Return ParseSectors(WebUtil.GetStringFromUrl(url, "GET"))
    End Function

    Public Shared Function ParseSectors(json As String) As TessSector()
        Dim res As New List(Of TessSector)
        For Each r In JObject.Parse(json)("results")
            Dim s As Byte = CByte(CInt(r("sector").ToString))
            If Not res.Exists(Function(x) x.Sector = s) Then res.Add(GetTessSector(s))
        Next
        Return res.ToArray()
    End Function

    ''' <summary>
    ''' A sector missing from the table comes back with its number only.
    ''' </summary>
    Public Shared Function GetTessSector(sector As Byte) As TessSector
        Dim s As TessSector = Nothing
        If TessMetadata.Sectors.TryGetValue(sector, s) Then Return s
        Return New TessSector With {.Sector = sector}
    End Function

    ''' <summary>
    ''' Posts a Mast.Name.Lookup request; reply {"resolvedCoordinate":[{"canonicalName":..,"ra":..,
    ''' "decl":..}]}. An unknown name gives an empty Designation.
    ''' </summary>
    Public Shared Function InternalGetTargetRADEC(designation As String) As SkyObject
        Dim query As New JObject(New JProperty("service", "Mast.Name.Lookup"), New JProperty("params", New JObject(New JProperty("input", designation), New JProperty("format", "json"))))
        Using client As New WebClient()
            client.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
            Dim reply = client.UploadString(MastAddress & "/api/v0/invoke", "request=" & WebUtility.UrlEncode(query.ToString(Newtonsoft.Json.Formatting.None)))
            Return ParseNameLookup(reply)
        End Using
    End Function

    Public Shared Function ParseNameLookup(json As String) As SkyObject
        Dim res As New SkyObject With {.Designation = String.Empty}
        Dim coords = JObject.Parse(json)("resolvedCoordinate")
        If coords IsNot Nothing AndAlso coords.HasValues Then
            res.Designation = coords(0)("canonicalName").ToString
            res.RA = coords(0)("ra").Value(Of Double)
            res.DEC = coords(0)("decl").Value(Of Double)
        End If
        Return res
    End Function

End Class
