''' <summary>
''' A sector in which a star was observed, with the cadence of its light curve.
''' </summary>
Public Class TessSectorResult
    Inherits TessSector

    Public Property Cadence As TessCadenceType

    Public Sub New(sector As TessSector, cadence As TessCadenceType)
        Me.Sector = sector.Sector
        StartDate = sector.StartDate
        EndDate = sector.EndDate
        DaysDuration = sector.DaysDuration
        LongCadenceObs = sector.LongCadenceObs
        ShortCadenceObs = sector.ShortCadenceObs
        Me.Cadence = cadence
    End Sub
End Class
