''' <summary>
''' Options for TESS light-curve queries (time scale, flux units, cadence, flux type), a key naming
''' one light curve by target, sector and cadence, and a coverage-resolver result.
''' </summary>
Public Enum TessTimeUnits
    BJD_TDB
    JD_UTC
End Enum

Public Enum TessFluxUnits
    FLUX
    NORMALIZEDFLUX
    MAGNITUDES
End Enum

Public Enum TessCadenceType
    SHORT_CADENCE
    LONG_CADENCE
End Enum

Public Enum TessFluxType
    SAP
    PDCSAP
End Enum

Public Structure TESSLightCurveID
    Public TICId As Int64
    Public SectorId As Int16
    Public ShortCadence As Boolean
End Structure

Public Enum TessCoverageResolverStatus
    SUCCESS
    FAILED
End Enum
