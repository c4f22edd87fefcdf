''' <summary>
''' One downloaded light curve; LC exists from the start so notes can be added before loading.
''' </summary>
Public Class AstroSurveyRecord(Of T As New)
    Public Property Status As SurveyRequestStatus = SurveyRequestStatus.INITIAL
    Public Property ErrorMsg As String = String.Empty
    Public Property LC As New T
End Class
