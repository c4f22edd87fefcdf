Option Compare Text

''' <summary>
''' Marker colours for new observation sets: the palette colours used least by the sets of the
''' open windows come first.
''' </summary>
Partial Public Class ColorManager
    ' Colours ChooseNextColor hands out, filled by GetSmallestNumberOfReferences.
    Private ReadOnly NextColors As New Queue(Of Color)

    ''' <summary>
    ''' How many observation sets of the open windows are marked with each colour of the scheme,
    ''' fewest first (scheme order among equals). MarkedColorName, the colour of a set not yet in
    ''' a window, counts once more.
    ''' </summary>
    Public Function GetDictionaryOfObsSetMarkedColorSorted(SchemeName As String, MarkedColorName As String) As Dictionary(Of String, Integer)
        Dim Counts As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        For Each c As Color In GetColors(SchemeName)
            Counts(c.Name) = 0
        Next
        If Counts.ContainsKey(MarkedColorName) Then Counts(MarkedColorName) += 1
        For Each Win As ObsWindow In My.Forms.Belreno.ObsWins
            For Each Os As ObsSet In Win.ObsSets
                Dim Name As String = GetColorByName(Os.MarkerColor).Name
                If Counts.ContainsKey(Name) Then Counts(Name) += 1
            Next
        Next
        Return Counts.OrderBy(Function(p) p.Value).ToDictionary(Function(p) p.Key, Function(p) p.Value, StringComparer.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The colours with the fewest references become the next ones ChooseNextColor returns.
    ''' </summary>
    Public Sub GetSmallestNumberOfReferences(Counts As Dictionary(Of String, Integer))
        NextColors.Clear()
        If Counts.Count = 0 Then Exit Sub
        Dim Smallest As Integer = Counts.Values.Min()
        For Each p In Counts
            If p.Value = Smallest Then NextColors.Enqueue(Color.FromName(p.Key))
        Next
    End Sub

    ''' <summary>
    ''' Marker colour for a new observation set; once the chosen colours are used up, the least
    ''' used marker colours of the open windows are chosen again.
    ''' </summary>
    Public Function ChooseNextColor() As Color
        If NextColors.Count = 0 Then
            GetSmallestNumberOfReferences(GetDictionaryOfObsSetMarkedColorSorted(cCaptions.AddObsSetForm_ColorType_MagDotColor, ""))
        End If
        Return NextColors.Dequeue()
    End Function
End Class
