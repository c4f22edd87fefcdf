''' <summary>
''' One TIC star of a TESS search with the sectors known to hold its light curves.
''' </summary>
Public Class TessSearchResult
    Public Property ID As String = String.Empty
    Public Property Title As String = String.Empty
    Public Property RA As Double
    Public Property DEC As Double
    Public Property MedianMag As Double
    Public Property MedianErr As Double
    Public Property CrossMatching As New SurveyCrossMatching
    Public Property Sectors As TessSectorResult() = New TessSectorResult() {}
End Class
