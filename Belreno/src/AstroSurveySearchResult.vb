''' <summary>
''' Result of a survey search around RAcenter/DECcenter; Status starts as INITIAL until the
''' provider finishes.
''' </summary>
Public Class AstroSurveySearchResult(Of T)
    Public Property Status As SurveyRequestStatus = SurveyRequestStatus.INITIAL
    Public Property ErrorMsg As String = String.Empty
    Public Property RAcenter As Double
    Public Property DECcenter As Double
    Public Property Radius As Double
    Public Property Records As New List(Of T)
End Class
