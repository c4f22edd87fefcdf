''' <summary>
''' Selects whether Gaia brightness values are given as flux or as magnitudes.
''' </summary>
Public Enum GaiaFluxUnits
    FLUX
    MAGNITUDES
End Enum
