' Holds one search result as plain properties, with most text fields starting empty and most
' numbers starting at zero.
Imports System.Net.Http
Imports Newtonsoft.Json.Linq


Public Class AsasSnSearchResult
    Public Property Title As String = String.Empty
    Public Property ID As String = String.Empty
    Public Property RA As Double = 0.0
    Public Property DEC As Double = 0.0
    Public Property MedianMag As Double = 0.0
    ''' <summary>
    ''' Unlike Title and ID, Source has no default, so it stays Nothing until it is assigned.
    ''' </summary>
    Public Property Source As String
    Public Property PointsNum As Integer
    Public Property Distance As Double = 0.0
End Class
