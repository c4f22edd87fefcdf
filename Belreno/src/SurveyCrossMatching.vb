''' <summary>
''' Position and catalogue identifiers of one object as given by a survey.
''' </summary>
Public Class SurveyCrossMatching
    Public Property RA As Double
    Public Property DEC As Double
    Public Property GaiaDr2Id As String = String.Empty
    Public Property GaiaDr3Id As String = String.Empty
    Public Property HipparcosId As String = String.Empty
    Public Property TychoId As String = String.Empty
    Public Property Ucac4Id As String = String.Empty
    Public Property TwoMassId As String = String.Empty
    Public Property SdssId As String = String.Empty
    Public Property AllWiseId As String = String.Empty
    Public Property ApassId As String = String.Empty
    Public Property KeplerId As String = String.Empty
End Class
