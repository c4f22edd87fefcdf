''' <summary>
''' JD and magnitude of one observation (ObsSet.GetAllUnfilteredObs, GetAllFilteredObs).
''' </summary>
Public Structure JDMagPair
    Public JD As Double
    Public Mag As Double
End Structure

''' <summary>
''' JD, magnitude and fainter-than flag of one observation (ObsSet.GetAllUnfilteredObsWithFainterFlag).
''' </summary>
Public Structure JDMagFainterFlagTripple
    Public JD As Double
    Public Mag As Double
    Public FainterThan As Boolean
End Structure

''' <summary>
''' An ASAS filter name and whether its observations are shown.
''' </summary>
Public Structure FilterNameVisibility
    Public FilterName As String
    Public Visible As Boolean
End Structure

''' <summary>
''' Settings of the LOWESS fit of a light-curve window. A Structure: ObsWindow declares it without New.
''' </summary>
Public Structure LowessParameters
    Public Smoothing As Integer
    Public Iterations As Integer
    Public CurveSize As Integer
    Public CurveColor As Color
    Public EnvelopeWidth As Integer
    Public EnvelopeStdDev As Double
    Public OutliersVisible As Boolean
    Public OutliersDeactivated As Boolean
End Structure

''' <summary>
''' An AAVSO observer of a light curve; the window saves these as JSON.
''' </summary>
Public Class AAVSOcontributor
    Public ObsCode As String
    Public ObsName As String
    Public ObsCountry As String
    Public ObsAffiliation As String
    Public ObsShow As Boolean
    Public ObsHighlight As Boolean
End Class
