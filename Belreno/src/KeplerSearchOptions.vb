''' <summary>
''' Holds Kepler search settings with their defaults; CreateInstance is an alternative to calling
''' New.
''' </summary>
Public Class KeplerSearchOptions

    Public Property Radius As String
    Public Property FluxType As KeplerFluxType
    Public Property FluxUnits As KeplerFluxUnits
    Public Property CadenceType As KeplerCadenceType

    Public Sub New()
        ' Radius is a String, so 0.5 is stored in its string form through implicit conversion.
        Radius = 0.5
        FluxType = KeplerFluxType.PDCSAP
        FluxUnits = KeplerFluxUnits.MAGNITUDES
        CadenceType = KeplerCadenceType.LONG_CADENCE
    End Sub

    Public Shared Function CreateInstance() As KeplerSearchOptions
        Return New KeplerSearchOptions()
    End Function

End Class
