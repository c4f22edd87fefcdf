''' <summary>
''' Describes one sector: its number, start and end dates, length in days and long- and
''' short-cadence counts.
''' </summary>
Public Class TessSector
	Public Property Sector As Byte
	Public Property StartDate As String
	Public Property EndDate As String
	Public Property DaysDuration As Integer
	Public Property LongCadenceObs As Integer
	Public Property ShortCadenceObs As Integer
End Class
