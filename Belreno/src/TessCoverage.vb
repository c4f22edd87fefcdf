''' <summary>
''' Holds the outcome of resolving a designation: its coordinates, a sector list and the resolver
''' status.
''' </summary>
Public Class TessCoverage
Public Property Designation As String
Public Property RA As Double
Public Property DEC As Double
Public Property TessSectors() As TessSector()
Public Property Status As TessCoverageResolverStatus
End Class
