''' <summary>
''' Holds metadata for one Kepler dataset and derives display labels from it: an approximate point
''' count from the FITS file size, and that size in megabytes.
''' </summary>
Public Class KeplerDatasetMeta

    Public Property DatasetKey As String
    Public Property Quarter As Byte
    Public Property StartDate As String
    Public Property EndDate As String
    Public Property MedianRMag As Double
    Public Property TwoMassId As String
    Public Property FitsSize As Long

    Public Sub New()
        DatasetKey = String.Empty
        StartDate = String.Empty
        EndDate = String.Empty
        TwoMassId = String.Empty
        MedianRMag = 0.0
        FitsSize = 0
        Quarter = 0
    End Sub

    Public ReadOnly Property PointsApproxNum As Long
        Get
            ' Linear estimate from the file size: 128,200 bytes gives (128200 - 20160) / 108.04 =
            ' 1000 points; any size below 20160 gives -1.
            Dim pts = Math.Floor((FitsSize - 20160) / 108.04)
            If pts < 0 Then pts = -1
            Return pts
        End Get
    End Property

    Public ReadOnly Property PointsApproxNumLabel As String
        Get
            Dim res As String = "Unknown"
            Dim pts = PointsApproxNum
            ' Counts of 1000 or less, including -1, show as "Unknown"; 1001 shows as "~1001".
            If pts > 1000 Then res = $"~{Math.Floor(pts)}"
            Return res
        End Get
    End Property

    Public ReadOnly Property FitsSizeLabel As String
        Get
            Dim fsize As Long = Me.FitsSize
            ' Floored after dividing by 1024 twice: 2,097,152 shows as "2 Mb".
            Dim res As String = $"{Math.Floor(fsize / 1024 / 1024)} Mb"
            Return res
        End Get
    End Property

End Class
