''' <summary>
''' Choices for Kepler or K2 light-curve requests: mission, flux units, cadence and flux type.
''' </summary>
Public Enum KeplerMission
    KEPLER
    K2EPIC
End Enum

Public Enum KeplerFluxUnits
    FLUX
    MAGNITUDES
End Enum

Public Enum KeplerCadenceType
    SHORT_CADENCE
    LONG_CADENCE
End Enum


Public Enum KeplerFluxType
    SAP
    PDCSAP
End Enum
