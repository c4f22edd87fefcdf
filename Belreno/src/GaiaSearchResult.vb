''' <summary>
''' One Gaia source of a cone search; PointsNum holds the catalogue's count column.
''' </summary>
Public Class GaiaSearchResult
    Public Property ID As String = String.Empty
    Public Property Title As String = String.Empty
    Public Property RA As Double
    Public Property DEC As Double
    Public Property MedianMag As Double
    Public Property PointsNum As Integer
    Public Property CrossMatching As SurveyCrossMatching
End Class
