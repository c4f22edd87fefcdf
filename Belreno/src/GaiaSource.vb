''' <summary>
''' Names which Gaia data to use: the DR2 or DR3 release, or Gaia Alerts.
''' </summary>
Public Enum GaiaSource
    GaiaDR2
    GaiaDR3
    GaiaAlerts
End Enum
