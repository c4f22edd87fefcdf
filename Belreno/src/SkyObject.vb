''' <summary>
''' Holds a resolved target's designation and its RA and DEC coordinates.
''' </summary>
Public Class SkyObject
Public Property Designation As String
Public Property RA As Double
Public Property DEC As Double
End Class
