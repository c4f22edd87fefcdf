''' <summary>
''' Options of a TESS search and light-curve download; Radius is in arcminutes.
''' </summary>
Public Class TessSearchOptions
    Public Property Radius As Double = 0.5
    Public Property FluxType As TessFluxType = TessFluxType.PDCSAP
    Public Property FluxUnits As TessFluxUnits = TessFluxUnits.MAGNITUDES
    Public Property CadenceType As TessCadenceType = TessCadenceType.LONG_CADENCE
    Public Property TimeUnits As TessTimeUnits = TessTimeUnits.BJD_TDB

    Public Shared Function GetDefaults() As TessSearchOptions
        Return New TessSearchOptions()
    End Function
End Class
