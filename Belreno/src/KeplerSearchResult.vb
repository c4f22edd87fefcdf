''' <summary>
''' Holds one Kepler search hit (identity, position, mission and datasets), starting with an empty
''' dataset list of capacity 20.
''' </summary>
Public Class KeplerSearchResult

    Public Property ID As String
    Public Property Title As String
    Public Property RA As Double
    Public Property DEC As Double
    Public Property Mission As KeplerMission
    Public Property Datasets As List(Of KeplerDatasetMeta)

    Public Sub New()
        Title = String.Empty
        ID = String.Empty
        RA = 0.0
        DEC = 0.0
        Datasets = New List(Of KeplerDatasetMeta)(20)
    End Sub

End Class
