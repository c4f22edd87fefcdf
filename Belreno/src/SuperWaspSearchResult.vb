''' <summary>
''' One SuperWASP object of a cone search; Title is the label shown in the object picker.
''' </summary>
Public Class SuperWaspSearchResult
    Public Property ID As String = String.Empty
    Public Property Title As String = String.Empty
End Class
