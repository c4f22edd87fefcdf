Imports System.Text
Imports Belreno

' Survey replies turned into light curves and search results, on small made-up replies.
Public Class SurveyParsingTests

    <Fact>
    Public Sub LightCurveRowsAreKeptWithoutSpacesOneALine()
        Dim lc As New LightCurveCsvModel
        lc.InitFromText(New StringBuilder("2456197.750000, 15.123, 0.010" & vbCrLf & vbCrLf & "2456198.5,15.2,0.02" & vbCrLf), False)
        Assert.Equal("2456197.750000,15.123,0.010" & vbLf & "2456198.5,15.2,0.02" & vbLf, lc.AsCsvString)
    End Sub

    <Fact>
    Public Sub LightCurveTextIsAppendedOrReplaced()
        Dim lc As New LightCurveCsvModel
        lc.InitFromText(New StringBuilder("1,2,3"), False)
        lc.InitFromText(New StringBuilder("4,5,6"), True)
        Assert.Equal("1,2,3" & vbLf & "4,5,6" & vbLf, lc.AsCsvString)
        lc.InitFromText(New StringBuilder("7,8,9"), False)
        Assert.Equal("7,8,9" & vbLf, lc.AsCsvString)
    End Sub

    <Fact>
    Public Sub CsvReplySkipsHeaderLinesAndUnquotesFields()
        Dim rows = SurveyCsv.ReadRows("id,name" & vbLf & "int,char" & vbLf & vbLf & " 42 , ""AB Cen"" " & vbLf, 2)
        Assert.Single(rows)
        Assert.Equal({"42", "AB Cen"}, rows(0))
    End Sub

    <Fact>
    Public Sub OrbitTimesGiveSectorSpans()
        Dim csv = "Sector,Orbit,Start of Orbit,End of Orbit" & vbLf &
                  "1,9,2018-07-25 19:00:27,2018-08-09 16:04:57" & vbLf &
                  "1,10,2018-08-10 04:14:46,2018-08-22 16:14:51" & vbLf &
                  "2,11,2018-08-23 14:31:05,2018-09-05 23:54:49"
        Dim sectors = TessMetadata.ParseOrbitTimes(csv)
        Assert.Equal(2, sectors.Count)
        Assert.Equal("2018-07-25", sectors(1).StartDate)
        Assert.Equal("2018-08-22", sectors(1).EndDate)
        Assert.Equal(28, sectors(1).DaysDuration)
    End Sub

    <Fact>
    Public Sub NameLookupGivesFirstResolvedPositionOrEmptyDesignation()
        Dim found = TessCutResolver.ParseNameLookup("{""resolvedCoordinate"":[{""canonicalName"":""RR LYR"",""ra"":291.366,""decl"":42.784}],""status"":""""}")
        Assert.Equal("RR LYR", found.Designation)
        Assert.Equal(291.366, found.RA, 6)
        Assert.Equal(42.784, found.DEC, 6)
        Assert.Equal(String.Empty, TessCutResolver.ParseNameLookup("{""resolvedCoordinate"":[],""status"":""""}").Designation)
    End Sub

    <Fact>
    Public Sub FitsTableRowsGetReferenceTimeAndKeplerMagnitudes()
        Dim fits As New List(Of Byte)
        AddHeader(fits, {"SIMPLE  =                    T", "NAXIS   =                    0"})
        AddHeader(fits, {"XTENSION= 'BINTABLE'", "NAXIS1  =                   16", "NAXIS2  =                    2", "TFIELDS =                    3",
                         "TTYPE1  = 'TIME    '", "TFORM1  = 'D       '", "TTYPE2  = 'PDCSAP_FLUX'", "TFORM2  = 'E       '",
                         "TTYPE3  = 'PDCSAP_FLUX_ERR'", "TFORM3  = 'E       '", "BJDREFI =              2454833 / integer part", "BJDREFF =   0.00000000"})
        AddRow(fits, 100.5, 174000.0F, 1740.0F)
        AddRow(fits, Double.NaN, 1.0F, 1.0F)
        Dim text = FitsLightCurve.ReadRows(fits.ToArray(), "PDCSAP_FLUX", True).ToString
        Assert.Equal("2454933.500000,12.00000,0.01086" & Environment.NewLine, text)
    End Sub

    Private Shared Sub AddHeader(fits As List(Of Byte), cards As String())
        For Each c In cards.Concat({"END"})
            fits.AddRange(Encoding.ASCII.GetBytes(c.PadRight(80)))
        Next
        While fits.Count Mod 2880 <> 0
            fits.Add(32)
        End While
    End Sub

    Private Shared Sub AddRow(fits As List(Of Byte), t As Double, flux As Single, err As Single)
        For Each b In {BitConverter.GetBytes(t), BitConverter.GetBytes(flux), BitConverter.GetBytes(err)}
            Array.Reverse(b)
            fits.AddRange(b)
        Next
    End Sub

End Class
