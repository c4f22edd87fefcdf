Imports Belreno

' Dataset pickers of the survey downloads show an estimated point count from the file size.
Public Class SurveyDatasetTests
    <Fact>
    Public Sub KeplerPointCountIsEstimatedFromFitsSize()
        Dim meta As New KeplerDatasetMeta With {.FitsSize = 128300}
        Assert.Equal(1000L, meta.PointsApproxNum)
        Assert.Equal("Unknown", meta.PointsApproxNumLabel)
        meta.FitsSize = 560400
        Assert.Equal("~5000", meta.PointsApproxNumLabel)
        meta.FitsSize = 1000
        Assert.Equal(-1L, meta.PointsApproxNum)
    End Sub

    <Fact>
    Public Sub KeplerFileSizeIsShownInMegabytes()
        Assert.Equal("2 Mb", New KeplerDatasetMeta With {.FitsSize = 2097152}.FitsSizeLabel)
    End Sub
End Class
